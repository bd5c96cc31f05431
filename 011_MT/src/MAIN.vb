' The main window of an MDI application. It ties every menu item to one click handler per menu,
' and each handler opens the matching child form. Each handler first passes the sender's Name and
' Tag to GetChild. It builds a new form, chosen by the upper-cased item name, only when GetChild
' returns Nothing. The found or new form is then made an MDI child of this window, shown and set
' to normal size. A few File items open modal dialogs, switch to the login form or close this
' window instead, and they leave before that shared show step.
Imports CustomClass
Public Class MAIN

    Public Sub New()
        InitializeComponent()
        ' Every item directly under FL is wired to FL_Click whatever its type, so FL_Click decides
        ' by name alone what a click does.
        For Each eChild As ToolStripItem In FL.DropDownItems
            AddHandler eChild.Click, AddressOf FL_Click
        Next
        For Each mChild As ToolStripItem In ST.DropDownItems
            ' Separators are skipped here. An item that has a submenu gets no handler itself, only
            ' its sub-items do, so clicking the parent just opens the submenu while each leaf
            ' opens a form.
            If Not TypeOf mChild Is System.Windows.Forms.ToolStripSeparator Then
                Dim item As ToolStripMenuItem = TryCast(mChild, ToolStripMenuItem)
                If item.HasDropDownItems Then
                    For Each subitem As ToolStripMenuItem In item.DropDownItems
                        AddHandler subitem.Click, AddressOf ST_Click
                    Next
                Else
                    AddHandler mChild.Click, AddressOf ST_Click
                End If
            End If
        Next
        ' MT, AP, AR and IC items are wired without a separator check, so their handlers treat any
        ' unmatched name as a no-op through Case Else.
        For Each mChild As ToolStripItem In MT.DropDownItems
            AddHandler mChild.Click, AddressOf MT_Click
        Next
        For Each mChild As ToolStripItem In AP.DropDownItems
            AddHandler mChild.Click, AddressOf AP_Click
        Next
        For Each mChild As ToolStripItem In AR.DropDownItems
            AddHandler mChild.Click, AddressOf AR_Click
        Next
        For Each mChild As ToolStripItem In IC.DropDownItems
            AddHandler mChild.Click, AddressOf IC_Click
        Next
        ' These items sit directly under Report, Transaction and Help, so they are wired one by one.
        ' Year End Closing is not wired here.
        AddHandler RPT_CTRL.Click, AddressOf RPT_Click
        AddHandler REFUND.Click, AddressOf REFUND_Click
        AddHandler GL_JE.Click, AddressOf GL_Click
        AddHandler POST.Click, AddressOf PT_Click
        ' The About box is modal, and Using disposes it once ShowDialog returns.
        AddHandler MH_1.Click, Sub()
                                   Using About As New DORVOLIO.H_ABOUT_US
                                       About.ShowDialog()
                                   End Using
                               End Sub
    End Sub

    Public Sub FL_Click(sender As Object, e As EventArgs)
        ' The sender is typed Object, so Name and Tag are resolved at run time by late binding.
        ' Each wired item must expose both members.
        Dim ChildForm As Form = GetChild(sender.Name, sender.Tag)
        If IsNothing(ChildForm) Then
            ' UCase makes the match ignore case, so an item named "fl_user_log" still picks the
            ' FL_USER_LOG case.
            Select Case UCase(sender.Name)
                Case "FL_USER_LIST"
                    ChildForm = New FL_USER_LIST()
                    ' Modal forms exit right after ShowDialog, so they never reach the block below
                    ' that sets MdiParent.
                    ChildForm.ShowDialog()
                    Exit Sub
                Case "FL_CHA_PWD"
                    ChildForm = New FL_CHA_PWD()
                    ChildForm.ShowDialog()
                    Exit Sub
                ' This is the only File case that falls through to the MDI show step, because it
                ' has no Exit Sub.
                Case "FL_USER_LOG"
                    ChildForm = New FL_USER_LOG()
                Case "FL_BACKUP"
                    ChildForm = New Backup.FL_BACKUP()
                    ChildForm.ShowDialog()
                    Exit Sub
                Case "MT_LOG_OUT"
                    ' The login form is shown without a parent and before Close, so it is already
                    ' open when this window closes.
                    ChildForm = New DORVOLIO.LOGIN()
                    ChildForm.Show()
                    Close()
                    Exit Sub
                ' Any other File item name closes this window instead of opening a form.
                Case Else
                    Close()
                    Exit Sub
            End Select
        End If
        ' Every path that reaches here shares this block, whether the form is new or came from
        ' GetChild. BringToFront runs before MdiParent and Show. Setting WindowState to Normal
        ' after Show takes a reused form out of the minimized or maximized state.
        With ChildForm
            .BringToFront()
            .MdiParent = Me
            .Show()
            .WindowState = FormWindowState.Normal
        End With
    End Sub

    ''' <summary>
    ''' The items under ST carry MT_ names, and only sub-items or items without a submenu arrive
    ''' here, as wired in the constructor.
    ''' </summary>
    Public Sub ST_Click(sender As Object, e As EventArgs)
        Dim ChildForm As Form = GetChild(sender.Name, sender.Tag)
        If IsNothing(ChildForm) Then
            Select Case UCase(sender.Name)
                Case "MT_GEN_SET"
                    ChildForm = New MT_GEN_SET()
                Case "MT_CUR"
                    ChildForm = New MT_CUR()
                Case "MT_DEC"
                    ChildForm = New MT_DEC()
                Case "MT_PREFIX"
                    ChildForm = New MT_PREFIX()
                Case "MT_LOCK"
                    ChildForm = New MT_LOCK()
                Case "MT_CLA"
                    ChildForm = New MT_CLA()
                Case "MT_LOC"
                    ChildForm = New MT_LOC()
                Case "MT_POS"
                    ChildForm = New MT_POS()
                Case "MT_UOM"
                    ChildForm = New MT_UOM()
                Case "MT_PRI_COD"
                    ChildForm = New MT_PRI_COD()
                Case "MT_EMP_GRO"
                    ChildForm = New MT_EMP_GRO()
                Case "MT_VEN_GRO"
                    ChildForm = New MT_VEN_GRO()
                Case "MT_CUS_GRO"
                    ChildForm = New MT_CUS_GRO()
                Case "MT_ITE_GRO"
                    ChildForm = New MT_ITE_GRO()
                Case "MT_PMT_METH"
                    ChildForm = New MT_PMT_METH()
                Case "MT_PMT_TERM"
                    ChildForm = New MT_PMT_TERM()
                ' An unmatched name returns before the show block, so such an item does nothing.
                Case Else
                    Exit Sub
            End Select
        End If
        With ChildForm
            .BringToFront()
            .MdiParent = Me
            .Show()
            .WindowState = FormWindowState.Normal
        End With
    End Sub

    ''' <summary>
    ''' This handler covers the master records listed under MT. Its create, reuse and show sequence
    ''' is the same as in ST_Click.
    ''' </summary>
    Public Sub MT_Click(sender As Object, e As EventArgs)
        Dim ChildForm As Form = GetChild(sender.Name, sender.Tag)
        If IsNothing(ChildForm) Then
            Select Case UCase(sender.Name)
                Case "MT_COM"
                    ChildForm = New MT_COM()
                Case "MT_ACC"
                    ChildForm = New MT_ACC()
                Case "MT_EMP"
                    ChildForm = New MT_EMP()
                Case "MT_VEN"
                    ChildForm = New MT_VEN()
                Case "MT_CUS"
                    ChildForm = New MT_CUS()
                Case "MT_ITE"
                    ChildForm = New MT_ITE()
                Case Else
                    Exit Sub
            End Select
        End If
        With ChildForm
            .BringToFront()
            .MdiParent = Me
            .Show()
            .WindowState = FormWindowState.Normal
        End With
    End Sub

    ''' <summary>
    ''' Purchase-side forms come from Lib1. An unmatched name exits without any effect.
    ''' </summary>
    Public Sub AP_Click(sender As Object, e As EventArgs)
        Dim ChildForm As Form = GetChild(sender.Name, sender.Tag)
        If IsNothing(ChildForm) Then
            Select Case UCase(sender.Name)
                Case "AP_PO"
                    ChildForm = New Lib1.AP_PO()
                Case "AP_IN"
                    ChildForm = New Lib1.AP_IN()
                Case "AP_RET"
                    ChildForm = New Lib1.AP_RET()
                Case "AP_DN"
                    ChildForm = New Lib1.AP_DN()
                Case "AP_PY"
                    ChildForm = New Lib1.AP_PY()
                Case Else
                    Exit Sub
            End Select
        End If
        With ChildForm
            .BringToFront()
            .MdiParent = Me
            .Show()
            .WindowState = FormWindowState.Normal
        End With
    End Sub

    ''' <summary>
    ''' Sales-side forms come from Lib2. There are eight cases, and AR_SM and AR_SM_LIS are separate
    ''' forms.
    ''' </summary>
    Public Sub AR_Click(sender As Object, e As EventArgs)
        Dim ChildForm As Form = GetChild(sender.Name, sender.Tag)
        If IsNothing(ChildForm) Then
            Select Case UCase(sender.Name)
                Case "AR_QUO"
                    ChildForm = New Lib2.AR_QUO()
                Case "AR_SO"
                    ChildForm = New Lib2.AR_SO()
                Case "AR_IN"
                    ChildForm = New Lib2.AR_IN()
                Case "AR_RET"
                    ChildForm = New Lib2.AR_RET()
                Case "AR_CN"
                    ChildForm = New Lib2.AR_CN()
                Case "AR_SM"
                    ChildForm = New Lib2.AR_SM()
                Case "AR_SM_LIS"
                    ChildForm = New Lib2.AR_SM_LIS()
                Case "AR_PY"
                    ChildForm = New Lib2.AR_PY()
                Case Else
                    Exit Sub
            End Select
        End If
        With ChildForm
            .BringToFront()
            .MdiParent = Me
            .Show()
            .WindowState = FormWindowState.Normal
        End With
    End Sub

    ''' <summary>
    ''' Inventory forms come from Lib3, chosen the same way as in the other menu handlers.
    ''' </summary>
    Public Sub IC_Click(sender As Object, e As EventArgs)
        Dim ChildForm As Form = GetChild(sender.Name, sender.Tag)
        If IsNothing(ChildForm) Then
            Select Case UCase(sender.Name)
                Case "IC_TF"
                    ChildForm = New Lib3.IC_TF()
                Case "IC_IU"
                    ChildForm = New Lib3.IC_IU()
                Case "IC_ICUOM"
                    ChildForm = New Lib3.IC_ICUOM()
                Case "IC_IA"
                    ChildForm = New Lib3.IC_IA()
                Case "IC_IP"
                    ChildForm = New Lib3.IC_IP()
                Case Else
                    Exit Sub
            End Select
        End If
        With ChildForm
            .BringToFront()
            .MdiParent = Me
            .Show()
            .WindowState = FormWindowState.Normal
        End With
    End Sub
    ''' <summary>
    ''' Every Select branch here exits, so no new form is ever built. The show block runs only when
    ''' GetChild returns a form.
    ''' </summary>
    Public Sub REFUND_Click(sender As Object, e As EventArgs)
        Dim ChildForm As Form = GetChild(sender.Name, sender.Tag)
        If IsNothing(ChildForm) Then
            Select Case UCase(sender.Name)
                Case "REFUND"
                    ' The outcome is the same as Case Else, so a click opens nothing when GetChild
                    ' returns Nothing.
                    Exit Sub ' The refund forms (AP_RF, AR_RF) open from the payment, return or note they refund.
                Case Else
                    Exit Sub
            End Select
        End If
        With ChildForm
            ' Only this handler sets a manual start position, so a reused form keeps whatever
            ' Location it already has.
            .StartPosition = FormStartPosition.Manual
            .BringToFront()
            .MdiParent = Me
            .Show()
            .WindowState = FormWindowState.Normal
        End With
    End Sub
    ''' <summary>
    ''' GL_JE is the only journal entry item wired to this handler, in the constructor. Any other
    ''' sender name exits.
    ''' </summary>
    Public Sub GL_Click(sender As Object, e As EventArgs)
        Dim ChildForm As Form = GetChild(sender.Name, sender.Tag)
        If IsNothing(ChildForm) Then
            Select Case UCase(sender.Name)
                Case "GL_JE"
                    ChildForm = New CustomClass.GL_JE()
                Case Else
                    Exit Sub
            End Select
        End If
        With ChildForm
            .BringToFront()
            .MdiParent = Me
            .Show()
            .WindowState = FormWindowState.Normal
        End With
    End Sub
    ''' <summary>
    ''' Wired only to POST. The form comes from CustomClass, which is also imported at file level.
    ''' </summary>
    Public Sub PT_Click(sender As Object, e As EventArgs)
        Dim ChildForm As Form = GetChild(sender.Name, sender.Tag)
        If IsNothing(ChildForm) Then
            Select Case UCase(sender.Name)
                Case "POST"
                    ChildForm = New CustomClass.POST()
                Case Else
                    Exit Sub
            End Select
        End If
        With ChildForm
            .BringToFront()
            .MdiParent = Me
            .Show()
            .WindowState = FormWindowState.Normal
        End With
    End Sub
    ''' <summary>
    ''' Wired only to RPT_CTRL. The report form comes from Rep1 and is shown as an MDI child like
    ''' the others.
    ''' </summary>
    Public Sub RPT_Click(sender As Object, e As EventArgs)
        Dim ChildForm As Form = GetChild(sender.Name, sender.Tag)
        If IsNothing(ChildForm) Then
            Select Case UCase(sender.Name)
                Case "RPT_CTRL"
                    ChildForm = New Rep1.RPT_CTRL()

                Case Else
                    Exit Sub
            End Select
        End If
        With ChildForm
            .BringToFront()
            .MdiParent = Me
            .Show()
            .WindowState = FormWindowState.Normal
        End With
    End Sub
End Class
