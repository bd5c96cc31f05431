' Opens the document behind a double-clicked link row in either of two grids, DGV4 or DGV6, and
' moves the cursor to the matching line in that document. One handler reads the row's Module cell
' to pick a target form type, asks MyPermission with the View flag and stops when it returns True,
' then reuses the child form GetChild returns or creates a new one. Each branch attaches the form
' to F as its MDI parent, shows it, stores the INDEX_NUM result for the row's Entry No in that
' form's ARR_INDEX slot and simulates a click on the form's B_N button. After the click returns,
' most branches select the grid row whose Line No equals the link row's.
Imports CrystalDecisions.CrystalReports.Engine
Imports Microsoft.VisualBasic.FileIO
Imports CustomClass
Imports Lib1
Imports Lib2
Imports Lib3

Partial Public Class MT_ITE
    Inherits Form

#Region "SearchLink"
    ''' <summary>
    ''' Both grids share this handler, so sender is whichever grid was clicked, and both must have
    ''' "Module", "Entry No" and "Line No" columns for the lookups below to succeed.
    ''' </summary>
    Sub CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV4.CellDoubleClick, DGV6.CellDoubleClick
        ' A RowIndex of -1 means the column header was double-clicked, which has no link row to
        ' follow, so nothing happens.
        If e.RowIndex <> -1 Then
            ' sender is typed Object, so the Rows access is late-bound and resolved at run time
            ' against the clicking grid.
            Dim Row As DataGridViewRow = sender.Rows(e.RowIndex)
            ' Module values use hyphens ("AP-PO") while permission keys, form keys and type names
            ' use underscores; a value that matches no Case label falls through and the
            ' double-click does nothing.
            Select Case Row.Cells("Module").Value
                ' Every branch follows the same steps as this one and differs only in the form
                ' type, the key string, the Index slot and the table name passed to INDEX_NUM.
                Case "AP-PO" 'AP_PO
                    ' The check runs before any form is looked up or created, so when MyPermission
                    ' returns True for "AP_PO" no window opens or changes.
                    If MyPermission(FrmRep.App, Permission.View, "AP_PO") Then Exit Sub
                    ' GetChild returns Nothing when no matching child is found; otherwise its
                    ' result is reused so a second double-click does not open a duplicate window.
                    Dim C As Form = GetChild("AP_PO", "AP_PO")
                    Dim O As AP_PO = Nothing
                    ' Assigning the Form C to the AP_PO variable is an implicit narrowing
                    ' conversion, which only succeeds when the found child really is an AP_PO.
                    If IsNothing(C) Then O = New AP_PO Else O = C
                    With O
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        ' Setting Normal after Show restores a reused form that was minimized or
                        ' maximized, so the user sees the document at its normal size.
                        .WindowState = FormWindowState.Normal
                        ' The slot is written before B_N is clicked, so any code run by that click
                        ' that reads ARR_INDEX(Index.AP_PO) sees this entry's value; the table
                        ' name and the Entry No cell are the inputs, and the empty third argument
                        ' is passed unchanged in every branch.
                        ARR_INDEX(Index.AP_PO) = INDEX_NUM("dorvolio_ap_po", Row.Cells("Entry No").Value, "")
                        ' PerformClick runs the button's Click handlers synchronously, so the row
                        ' search below only starts after they return and sees whatever rows they
                        ' leave in DGV.
                        .B_N.PerformClick()
                        ' For a link row whose Line No is 3, this scans DGV in row order and takes
                        ' cell 0 of the first row whose Line No cell equals 3; with duplicate line
                        ' numbers only the first is chosen, and the Object comparison is
                        ' late-bound.
                        Dim CC = (From r As DataGridViewRow In .DGV.Rows.Cast(Of DataGridViewRow) Where r.Cells("Line No").Value = Row.Cells("Line No").Value Select r.Cells(0)).FirstOrDefault
                        ' FirstOrDefault yields Nothing when no row matches, in which case the
                        ' grid's current cell and selection are left as the click left them.
                        If Not IsNothing(CC) Then
                            ' Making the found cell current moves the grid's focus cell to that
                            ' row; selecting the whole row as well highlights the line the link
                            ' pointed to.
                            .DGV.CurrentCell = CC
                            .DGV.Rows(CC.RowIndex).Selected = True
                        End If
                    End With
                ' Supplier-side "AP-IN" rows open AP_IN and store the "dorvolio_ap_in" lookup in
                ' Index.AP_IN.
                Case "AP-IN" 'AP_IN
                    If MyPermission(FrmRep.App, Permission.View, "AP_IN") Then Exit Sub
                    Dim C As Form = GetChild("AP_IN", "AP_IN")
                    Dim O As AP_IN = Nothing
                    If IsNothing(C) Then O = New AP_IN Else O = C
                    With O
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(Index.AP_IN) = INDEX_NUM("dorvolio_ap_in", Row.Cells("Entry No").Value, "")
                        .B_N.PerformClick()
                        Dim CC = (From r As DataGridViewRow In .DGV.Rows.Cast(Of DataGridViewRow) Where r.Cells("Line No").Value = Row.Cells("Line No").Value Select r.Cells(0)).FirstOrDefault
                        If Not IsNothing(CC) Then
                            .DGV.CurrentCell = CC
                            .DGV.Rows(CC.RowIndex).Selected = True
                        End If
                    End With
                ' "AP-RET" rows use the AP_RET form, the "AP_RET" permission key and the
                ' "dorvolio_ap_ret" table.
                Case "AP-RET" 'AP_RET
                    If MyPermission(FrmRep.App, Permission.View, "AP_RET") Then Exit Sub
                    Dim C As Form = GetChild("AP_RET", "AP_RET")
                    Dim O As AP_RET = Nothing
                    If IsNothing(C) Then O = New AP_RET Else O = C
                    With O
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(Index.AP_RET) = INDEX_NUM("dorvolio_ap_ret", Row.Cells("Entry No").Value, "")
                        .B_N.PerformClick()
                        Dim CC = (From r As DataGridViewRow In .DGV.Rows.Cast(Of DataGridViewRow) Where r.Cells("Line No").Value = Row.Cells("Line No").Value Select r.Cells(0)).FirstOrDefault
                        If Not IsNothing(CC) Then
                            .DGV.CurrentCell = CC
                            .DGV.Rows(CC.RowIndex).Selected = True
                        End If
                    End With
                ' "AP-DN" rows use AP_DN and Index.AP_DN, with the same line-selection step
                ' afterwards.
                Case "AP-DN" 'AP_Dn
                    If MyPermission(FrmRep.App, Permission.View, "AP_DN") Then Exit Sub
                    Dim C As Form = GetChild("AP_DN", "AP_DN")
                    Dim O As AP_DN = Nothing
                    If IsNothing(C) Then O = New AP_DN Else O = C
                    With O
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(Index.AP_DN) = INDEX_NUM("dorvolio_ap_dn", Row.Cells("Entry No").Value, "")
                        .B_N.PerformClick()
                        Dim CC = (From r As DataGridViewRow In .DGV.Rows.Cast(Of DataGridViewRow) Where r.Cells("Line No").Value = Row.Cells("Line No").Value Select r.Cells(0)).FirstOrDefault
                        If Not IsNothing(CC) Then
                            .DGV.CurrentCell = CC
                            .DGV.Rows(CC.RowIndex).Selected = True
                        End If
                    End With
                ' "AR-QUO" rows open AR_QUO with the "dorvolio_ar_quo" lookup stored in
                ' Index.AR_QUO.
                Case "AR-QUO" 'AR_QUO
                    If MyPermission(FrmRep.App, Permission.View, "AR_QUO") Then Exit Sub
                    Dim C As Form = GetChild("AR_QUO", "AR_QUO")
                    Dim O As AR_QUO = Nothing
                    If IsNothing(C) Then O = New AR_QUO Else O = C
                    With O
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(Index.AR_QUO) = INDEX_NUM("dorvolio_ar_quo", Row.Cells("Entry No").Value, "")
                        .B_N.PerformClick()
                        Dim CC = (From r As DataGridViewRow In .DGV.Rows.Cast(Of DataGridViewRow) Where r.Cells("Line No").Value = Row.Cells("Line No").Value Select r.Cells(0)).FirstOrDefault
                        If Not IsNothing(CC) Then
                            .DGV.CurrentCell = CC
                            .DGV.Rows(CC.RowIndex).Selected = True
                        End If
                    End With
                ' "AR-SO" rows open AR_SO; its ARR_INDEX slot is Index.AR_SO.
                Case "AR-SO" 'AR_SO
                    If MyPermission(FrmRep.App, Permission.View, "AR_SO") Then Exit Sub
                    Dim C As Form = GetChild("AR_SO", "AR_SO")
                    Dim O As AR_SO = Nothing
                    If IsNothing(C) Then O = New AR_SO Else O = C
                    With O
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(Index.AR_SO) = INDEX_NUM("dorvolio_ar_so", Row.Cells("Entry No").Value, "")
                        .B_N.PerformClick()
                        Dim CC = (From r As DataGridViewRow In .DGV.Rows.Cast(Of DataGridViewRow) Where r.Cells("Line No").Value = Row.Cells("Line No").Value Select r.Cells(0)).FirstOrDefault
                        If Not IsNothing(CC) Then
                            .DGV.CurrentCell = CC
                            .DGV.Rows(CC.RowIndex).Selected = True
                        End If
                    End With
                ' "AR-IN" rows open AR_IN using the "dorvolio_ar_in" table.
                Case "AR-IN" 'AR_IN
                    If MyPermission(FrmRep.App, Permission.View, "AR_IN") Then Exit Sub
                    Dim C As Form = GetChild("AR_IN", "AR_IN")
                    Dim O As AR_IN = Nothing
                    If IsNothing(C) Then O = New AR_IN Else O = C
                    With O
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(Index.AR_IN) = INDEX_NUM("dorvolio_ar_in", Row.Cells("Entry No").Value, "")
                        .B_N.PerformClick()
                        Dim CC = (From r As DataGridViewRow In .DGV.Rows.Cast(Of DataGridViewRow) Where r.Cells("Line No").Value = Row.Cells("Line No").Value Select r.Cells(0)).FirstOrDefault
                        If Not IsNothing(CC) Then
                            .DGV.CurrentCell = CC
                            .DGV.Rows(CC.RowIndex).Selected = True
                        End If
                    End With
                ' "AR-RET" rows open AR_RET using the "dorvolio_ar_ret" table and Index.AR_RET.
                Case "AR-RET" 'AR_RET
                    If MyPermission(FrmRep.App, Permission.View, "AR_RET") Then Exit Sub
                    Dim C As Form = GetChild("AR_RET", "AR_RET")
                    Dim O As AR_RET = Nothing
                    If IsNothing(C) Then O = New AR_RET Else O = C
                    With O
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(Index.AR_RET) = INDEX_NUM("dorvolio_ar_ret", Row.Cells("Entry No").Value, "")
                        .B_N.PerformClick()
                        Dim CC = (From r As DataGridViewRow In .DGV.Rows.Cast(Of DataGridViewRow) Where r.Cells("Line No").Value = Row.Cells("Line No").Value Select r.Cells(0)).FirstOrDefault
                        If Not IsNothing(CC) Then
                            .DGV.CurrentCell = CC
                            .DGV.Rows(CC.RowIndex).Selected = True
                        End If
                    End With
                ' Visual Basic identifiers are case-insensitive, so Index.AR_cn used in this
                ' branch is the same member as Index.AR_CN.
                Case "AR-CN" 'AR_CN
                    If MyPermission(FrmRep.App, Permission.View, "AR_CN") Then Exit Sub
                    Dim C As Form = GetChild("AR_CN", "AR_CN")
                    Dim O As AR_CN = Nothing
                    If IsNothing(C) Then O = New AR_CN Else O = C
                    With O
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(Index.AR_cn) = INDEX_NUM("dorvolio_ar_cn", Row.Cells("Entry No").Value, "")
                        .B_N.PerformClick()
                        Dim CC = (From r As DataGridViewRow In .DGV.Rows.Cast(Of DataGridViewRow) Where r.Cells("Line No").Value = Row.Cells("Line No").Value Select r.Cells(0)).FirstOrDefault
                        If Not IsNothing(CC) Then
                            .DGV.CurrentCell = CC
                            .DGV.Rows(CC.RowIndex).Selected = True
                        End If
                    End With
                ' "IC-TF" rows open IC_TF and store the "dorvolio_ic_tf" lookup in Index.IC_TF.
                Case "IC-TF" 'IC_TF
                    If MyPermission(FrmRep.App, Permission.View, "IC_TF") Then Exit Sub
                    Dim C As Form = GetChild("IC_TF", "IC_TF")
                    Dim O As IC_TF = Nothing
                    If IsNothing(C) Then O = New IC_TF Else O = C
                    With O
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(Index.IC_TF) = INDEX_NUM("dorvolio_ic_tf", Row.Cells("Entry No").Value, "")
                        .B_N.PerformClick()
                        Dim CC = (From r As DataGridViewRow In .DGV.Rows.Cast(Of DataGridViewRow) Where r.Cells("Line No").Value = Row.Cells("Line No").Value Select r.Cells(0)).FirstOrDefault
                        If Not IsNothing(CC) Then
                            .DGV.CurrentCell = CC
                            .DGV.Rows(CC.RowIndex).Selected = True
                        End If
                    End With
                ' "IC-IU" rows open IC_IU with the "dorvolio_ic_iu" table.
                Case "IC-IU" 'IC_IU
                    If MyPermission(FrmRep.App, Permission.View, "IC_IU") Then Exit Sub
                    Dim C As Form = GetChild("IC_IU", "IC_IU")
                    Dim O As IC_IU = Nothing
                    If IsNothing(C) Then O = New IC_IU Else O = C
                    With O
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(Index.IC_IU) = INDEX_NUM("dorvolio_ic_iu", Row.Cells("Entry No").Value, "")
                        .B_N.PerformClick()
                        Dim CC = (From r As DataGridViewRow In .DGV.Rows.Cast(Of DataGridViewRow) Where r.Cells("Line No").Value = Row.Cells("Line No").Value Select r.Cells(0)).FirstOrDefault
                        If Not IsNothing(CC) Then
                            .DGV.CurrentCell = CC
                            .DGV.Rows(CC.RowIndex).Selected = True
                        End If
                    End With
                ' "IC-ICUOM" rows open IC_ICUOM with the "dorvolio_ic_icuom" table and
                ' Index.IC_ICUOM.
                Case "IC-ICUOM" 'IC_ICUOM
                    If MyPermission(FrmRep.App, Permission.View, "IC_ICUOM") Then Exit Sub
                    Dim C As Form = GetChild("IC_ICUOM", "IC_ICUOM")
                    Dim O As IC_ICUOM = Nothing
                    If IsNothing(C) Then O = New IC_ICUOM Else O = C
                    With O
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(Index.IC_ICUOM) = INDEX_NUM("dorvolio_ic_icuom", Row.Cells("Entry No").Value, "")
                        .B_N.PerformClick()
                        Dim CC = (From r As DataGridViewRow In .DGV.Rows.Cast(Of DataGridViewRow) Where r.Cells("Line No").Value = Row.Cells("Line No").Value Select r.Cells(0)).FirstOrDefault
                        If Not IsNothing(CC) Then
                            .DGV.CurrentCell = CC
                            .DGV.Rows(CC.RowIndex).Selected = True
                        End If
                    End With
                ' Unlike the other branches, "IC-IP" stops after the B_N click and does not search
                ' for a Line No, so the "Line No" cell of the link row is not read here.
                Case "IC-IP" 'IC_IP
                    If MyPermission(FrmRep.App, Permission.View, "IC_IP") Then Exit Sub
                    Dim C As Form = GetChild("IC_IP", "IC_IP")
                    Dim O As IC_IP = Nothing
                    If IsNothing(C) Then O = New IC_IP Else O = C
                    With O
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(Index.IC_IP) = INDEX_NUM("dorvolio_ic_ip", Row.Cells("Entry No").Value, "")
                        .B_N.PerformClick()
                    End With
                ' "IC-IA" is the last recognized module; any other Module value, including ones
                ' that differ only by an underscore instead of a hyphen, is ignored.
                Case "IC-IA" 'IC_IA
                    If MyPermission(FrmRep.App, Permission.View, "IC_IA") Then Exit Sub
                    Dim C As Form = GetChild("IC_IA", "IC_IA")
                    Dim O As IC_IA = Nothing
                    If IsNothing(C) Then O = New IC_IA Else O = C
                    With O
                        .BringToFront()
                        .MdiParent = F
                        .Show()
                        .WindowState = FormWindowState.Normal
                        ARR_INDEX(Index.IC_IA) = INDEX_NUM("dorvolio_ic_ia", Row.Cells("Entry No").Value, "")
                        .B_N.PerformClick()
                        Dim CC = (From r As DataGridViewRow In .DGV.Rows.Cast(Of DataGridViewRow) Where r.Cells("Line No").Value = Row.Cells("Line No").Value Select r.Cells(0)).FirstOrDefault
                        If Not IsNothing(CC) Then
                            .DGV.CurrentCell = CC
                            .DGV.Rows(CC.RowIndex).Selected = True
                        End If
                    End With
            End Select
        End If
    End Sub
#End Region

End Class
