' Opens the entry screen that matches a document type code and points it at one document key. Each
' routine asks CustomClass.GetChild for an already open child form by name and constructs the form
' only when none is returned. It then attaches the form to CustomClass.F, shows it in normal
' state, and stores CustomClass.INDEX_NUM for the key in a fixed slot of the shared ARR_INDEX
' array. Only after that does it raise a click on the form's B_N button. The store must come
' before the click, and each form type keeps its own slot number, so both must be kept in step
' when cases are added or changed.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CustomClass
Partial Public Class CrystalView
    Inherits Form

    ''' <summary>
    ''' Dispatches on P1, a dashed type code such as "AP-PO", to the matching screen in Lib1, Lib2,
    ''' Lib3 or MT. P2 is the document key, and it is only ever handed to INDEX_NUM.
    ''' </summary>
    Sub DoubleClick_IC(ByVal P1 As String, ByVal P2 As String)

        ' There is no Case Else, so a code not listed here, such as one written with an underscore
        ' instead of the dash, opens nothing and raises no error.
        Select Case P1
            Case "AP-PO"
                ' GetChild is given the form's name twice. A non-Nothing result is reused as the
                ' child instead of constructing another form.
                Dim opened As Form = CustomClass.GetChild("AP_PO", "AP_PO")
                Dim child As Lib1.AP_PO = Nothing
                ' IsNothing is true when GetChild returned no open form. Only then is a new
                ' instance created, and it stays hidden until Show runs below.
                If IsNothing(opened) Then
                    child = New Lib1.AP_PO
                Else
                    ' Assigning a Form to the typed AP_PO variable is an implicit narrowing
                    ' conversion. It succeeds only when the form GetChild returned really is a
                    ' Lib1.AP_PO; otherwise it throws InvalidCastException at run time. The same
                    ' holds in every case below.
                    child = opened
                End If
                With child
                    ' BringToFront and the MdiParent assignment come before Show, so a new form
                    ' first appears as a child of CustomClass.F. Setting WindowState to Normal
                    ' after Show restores an existing window that had been minimised or maximised.
                    .BringToFront()
                    .MdiParent = CustomClass.F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ' Slot 6 of ARR_INDEX belongs to this screen. It receives INDEX_NUM for the
                    ' name "dorvolio_ap_po" and the key P2, with an empty third argument. Traced:
                    ' P1 = "AP-PO" writes slot 6 and nothing else, while P1 = "AR-SO" writes only
                    ' slot 13.
                    ARR_INDEX(6) = CustomClass.INDEX_NUM("dorvolio_ap_po", P2, "")
                    ' The click is raised only after ARR_INDEX has been written, so anything the
                    ' click sets off already sees the new slot 6 value. Swapping these two lines
                    ' would let it run with whatever value the slot held before.
                    .B_N.PerformClick()
                End With
            ' Same steps as AP-PO, with form AP_IN, name "dorvolio_ap_in" and slot 7. AP-RET and
            ' AP-DN follow with slots 8 and 9.
            Case "AP-IN"
                Dim opened As Form = CustomClass.GetChild("AP_IN", "AP_IN")
                Dim child As Lib1.AP_IN = Nothing
                If IsNothing(opened) Then
                    child = New Lib1.AP_IN
                Else
                    child = opened
                End If
                With child
                    .BringToFront()
                    .MdiParent = CustomClass.F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(7) = CustomClass.INDEX_NUM("dorvolio_ap_in", P2, "")
                    .B_N.PerformClick()
                End With
            Case "AP-RET"
                Dim opened As Form = CustomClass.GetChild("AP_RET", "AP_RET")
                Dim child As Lib1.AP_RET = Nothing
                If IsNothing(opened) Then
                    child = New Lib1.AP_RET
                Else
                    child = opened
                End If
                With child
                    .BringToFront()
                    .MdiParent = CustomClass.F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(8) = CustomClass.INDEX_NUM("dorvolio_ap_ret", P2, "")
                    .B_N.PerformClick()
                End With
            Case "AP-DN"
                Dim opened As Form = CustomClass.GetChild("AP_DN", "AP_DN")
                Dim child As Lib1.AP_DN = Nothing
                If IsNothing(opened) Then
                    child = New Lib1.AP_DN
                Else
                    child = opened
                End If
                With child
                    .BringToFront()
                    .MdiParent = CustomClass.F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(9) = CustomClass.INDEX_NUM("dorvolio_ap_dn", P2, "")
                    .B_N.PerformClick()
                End With

                'AR
            Case "AR-QUO"
                ' The AR screens come from Lib2 and use slots 12, 13, 14, 17 and 18. The numbers
                ' are not consecutive, so each case's slot must be read from its own line rather
                ' than inferred from its position.
                Dim opened As Form = CustomClass.GetChild("AR_QUO", "AR_QUO")
                Dim child As Lib2.AR_QUO = Nothing
                If IsNothing(opened) Then
                    child = New Lib2.AR_QUO
                Else
                    child = opened
                End If
                With child
                    .BringToFront()
                    .MdiParent = CustomClass.F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(12) = CustomClass.INDEX_NUM("dorvolio_ar_quo", P2, "")
                    .B_N.PerformClick()
                End With
            Case "AR-SO"
                Dim opened As Form = CustomClass.GetChild("AR_SO", "AR_SO")
                Dim child As Lib2.AR_SO = Nothing
                If IsNothing(opened) Then
                    child = New Lib2.AR_SO
                Else
                    child = opened
                End If
                With child
                    .BringToFront()
                    .MdiParent = CustomClass.F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(13) = CustomClass.INDEX_NUM("dorvolio_ar_so", P2, "")
                    .B_N.PerformClick()
                End With
            Case "AR-IN"
                Dim opened As Form = CustomClass.GetChild("AR_IN", "AR_IN")
                Dim child As Lib2.AR_IN = Nothing
                If IsNothing(opened) Then
                    child = New Lib2.AR_IN
                Else
                    child = opened
                End If
                With child
                    .BringToFront()
                    .MdiParent = CustomClass.F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(14) = CustomClass.INDEX_NUM("dorvolio_ar_in", P2, "")
                    .B_N.PerformClick()
                End With
            Case "AR-RET"
                Dim opened As Form = CustomClass.GetChild("AR_RET", "AR_RET")
                Dim child As Lib2.AR_RET = Nothing
                If IsNothing(opened) Then
                    child = New Lib2.AR_RET
                Else
                    child = opened
                End If
                With child
                    .BringToFront()
                    .MdiParent = CustomClass.F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(17) = CustomClass.INDEX_NUM("dorvolio_ar_ret", P2, "")
                    .B_N.PerformClick()
                End With
            Case "AR-CN"
                Dim opened As Form = CustomClass.GetChild("AR_CN", "AR_CN")
                Dim child As Lib2.AR_CN = Nothing
                If IsNothing(opened) Then
                    child = New Lib2.AR_CN
                Else
                    child = opened
                End If
                With child
                    .BringToFront()
                    .MdiParent = CustomClass.F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(18) = CustomClass.INDEX_NUM("dorvolio_ar_cn", P2, "")
                    .B_N.PerformClick()
                End With

            ' The Lib3 screens are slotted out of listing order: IC-TF 23, IC-IU 24, IC-IA 27,
            ' IC-IP 26, IC-ICUOM 25. A new case copied from a neighbour must have its slot number
            ' and table name changed together.
            Case "IC-TF"
                Dim opened As Form = CustomClass.GetChild("IC_TF", "IC_TF")
                Dim child As Lib3.IC_TF = Nothing
                If IsNothing(opened) Then
                    child = New Lib3.IC_TF
                Else
                    child = opened
                End If
                With child
                    .BringToFront()
                    .MdiParent = CustomClass.F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(23) = CustomClass.INDEX_NUM("dorvolio_ic_tf", P2, "")
                    .B_N.PerformClick()
                End With
            Case "IC-IU"
                Dim opened As Form = CustomClass.GetChild("IC_IU", "IC_IU")
                Dim child As Lib3.IC_IU = Nothing
                If IsNothing(opened) Then
                    child = New Lib3.IC_IU
                Else
                    child = opened
                End If
                With child
                    .BringToFront()
                    .MdiParent = CustomClass.F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(24) = CustomClass.INDEX_NUM("dorvolio_ic_iu", P2, "")
                    .B_N.PerformClick()
                End With
            Case "IC-IA"
                Dim opened As Form = CustomClass.GetChild("IC_IA", "IC_IA")
                Dim child As Lib3.IC_IA = Nothing
                If IsNothing(opened) Then
                    child = New Lib3.IC_IA
                Else
                    child = opened
                End If
                With child
                    .BringToFront()
                    .MdiParent = CustomClass.F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(27) = CustomClass.INDEX_NUM("dorvolio_ic_ia", P2, "")
                    .B_N.PerformClick()
                End With
            Case "IC-IP"
                Dim opened As Form = CustomClass.GetChild("IC_IP", "IC_IP")
                Dim child As Lib3.IC_IP = Nothing
                If IsNothing(opened) Then
                    child = New Lib3.IC_IP
                Else
                    child = opened
                End If
                With child
                    .BringToFront()
                    .MdiParent = CustomClass.F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(26) = CustomClass.INDEX_NUM("dorvolio_ic_ip", P2, "")
                    .B_N.PerformClick()
                End With
            Case "IC-ICUOM"
                Dim opened As Form = CustomClass.GetChild("IC_ICUOM", "IC_ICUOM")
                Dim child As Lib3.IC_ICUOM = Nothing
                If IsNothing(opened) Then
                    child = New Lib3.IC_ICUOM
                Else
                    child = opened
                End If
                With child
                    .BringToFront()
                    .MdiParent = CustomClass.F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(25) = CustomClass.INDEX_NUM("dorvolio_ic_icuom", P2, "")
                    .B_N.PerformClick()
                End With
            ' MT-ITE is the only case here taken from the MT namespace. It uses slot 3, the lowest
            ' slot this routine writes.
            Case "MT-ITE"
                Dim opened As Form = CustomClass.GetChild("MT_ITE", "MT_ITE")
                Dim child As MT.MT_ITE = Nothing
                If IsNothing(opened) Then
                    child = New MT.MT_ITE
                Else
                    child = opened
                End If
                With child
                    .BringToFront()
                    .MdiParent = CustomClass.F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(3) = CustomClass.INDEX_NUM("dorvolio_mt_ite", P2, "")
                    .B_N.PerformClick()
                End With


        End Select
    End Sub

    ''' <summary>
    ''' Opens only the GL_JE screen, which is taken from CustomClass rather than a Lib namespace. P1
    ''' is never read, so every call opens the same form and only P2 matters.
    ''' </summary>
    Sub DoubleClick_GL(ByVal P1 As String, ByVal P2 As String)
        Dim opened As Form = CustomClass.GetChild("GL_JE", "GL_JE")
        Dim child As CustomClass.GL_JE = Nothing
        If IsNothing(opened) Then
            child = New CustomClass.GL_JE
        Else
            child = opened
        End If
        With child
            .BringToFront()
            .MdiParent = CustomClass.F
            .Show()
            .WindowState = FormWindowState.Normal
            ' Writes slot 31 before the B_N click, keeping the same store-then-click order as
            ' every case above.
            ARR_INDEX(31) = CustomClass.INDEX_NUM("dorvolio_gl_je", P2, "")
            .B_N.PerformClick()
        End With
    End Sub
    ''' <summary>
    ''' Handles the two Lib4 screens, CB-CAR in slot 29 and CB-CAC in slot 30. Any other P1 passes
    ''' through the Select with no effect.
    ''' </summary>
    Sub DoubleClick_CB(ByVal P1 As String, ByVal P2 As String)
        Select Case P1
            Case "CB-CAR"

                Dim opened As Form = CustomClass.GetChild("CB_CAR", "CB_CAR")
                Dim child As Lib4.CB_CAR = Nothing
                If IsNothing(opened) Then
                    child = New Lib4.CB_CAR
                Else
                    child = opened
                End If
                With child
                    .BringToFront()
                    .MdiParent = CustomClass.F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ' For example, P1 = "CB-CAR" with key P2 stores INDEX_NUM("dorvolio_cb_car",
                    ' P2, "") in slot 29 and then clicks B_N on the CB_CAR form.
                    ARR_INDEX(29) = CustomClass.INDEX_NUM("dorvolio_cb_car", P2, "")
                    .B_N.PerformClick()
                End With
            Case "CB-CAC"
                Dim opened As Form = CustomClass.GetChild("CB_CAC", "CB_CAC")
                Dim child As Lib4.CB_CAC = Nothing
                If IsNothing(opened) Then
                    child = New Lib4.CB_CAC
                Else
                    child = opened
                End If
                With child
                    .BringToFront()
                    .MdiParent = CustomClass.F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(30) = CustomClass.INDEX_NUM("dorvolio_cb_cac", P2, "")
                    .B_N.PerformClick()
                End With
        End Select
    End Sub

    ''' <summary>
    ''' Only JC-JOB is handled, using the Lib5 form and slot 39, the highest slot written in this
    ''' class. Any other code does nothing.
    ''' </summary>
    Sub DoubleClick_JC(ByVal P1 As String, ByVal P2 As String)

        Select Case P1
            Case "JC-JOB"
                Dim opened As Form = CustomClass.GetChild("JC_JOB", "JC_JOB")
                Dim child As Lib5.JC_JOB = Nothing
                If IsNothing(opened) Then
                    child = New Lib5.JC_JOB
                Else
                    child = opened
                End If
                With child
                    .BringToFront()
                    .MdiParent = CustomClass.F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ' As in every other routine, P2 reaches the screen only through this ARR_INDEX
                    ' entry and is never set on the form directly.
                    ARR_INDEX(39) = CustomClass.INDEX_NUM("dorvolio_jc_job", P2, "")
                    .B_N.PerformClick()
                End With

        End Select
    End Sub

End Class
