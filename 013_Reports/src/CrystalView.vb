' Shows a Crystal report in a maximized viewer form, and opens other MDI child forms when called
' with a code pair. Callers set RepPath and either the Value and ValueDefault lists or an explicit
' name list in RepParTemp before the viewer loads. The viewer's Load handler then pairs parameter
' names with values and passes them, with RepDoc, to AddParameter. Closing the form closes and
' disposes RepDoc, which is created only in the constructor, so one form instance serves one
' report. DoubleClick_AP and DoubleClick_AR take a code in P1 and a key in P2, reuse or create the
' matching child form, store a lookup result in ARR_INDEX and then click that form's B_N button.
Imports CrystalDecisions.CrystalReports.Engine
Imports CustomClass

Partial Public Class CrystalView
    Inherits System.Windows.Forms.Form

    Friend WithEvents ReportViewer As CrystalDecisions.Windows.Forms.CrystalReportViewer
    Private IncNum As Integer

    ''' <summary>
    ''' Parameter values handed to AddParameter; when RepParTemp is not set, the Load handler
    ''' inserts ValueDefault's items at its front, so the caller's list is changed in place.
    ''' </summary>
    Public Property Value As ArrayList
    ''' <summary>
    ''' Values named D1, D2 and so on, which end up ahead of Value's own items; they are used only
    ''' when RepParTemp is Nothing.
    ''' </summary>
    Public Property ValueDefault As ArrayList
    ''' <summary>
    ''' Explicit parameter names; when set, they are passed as they are, and ValueDefault is neither
    ''' named nor merged into Value.
    ''' </summary>
    Public Property RepParTemp As List(Of String)
    Public Property RepPath As String

    ''' <summary>
    ''' Value and ValueDefault start empty, so a caller that sets neither produces an empty name
    ''' list; RepParTemp and RepPath stay Nothing until assigned.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()
        RepDoc = New ReportDocument
        Value = New ArrayList
        ValueDefault = New ArrayList

        WindowState = FormWindowState.Maximized
    End Sub

    ''' <summary>
    ''' Runs on the viewer control's Load event, so the caller must set the properties before the
    ''' form is shown.
    ''' </summary>
    Sub CrystalRep_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReportViewer.Load
        Try
            Call MyIcon(Me)

            Dim RepParam As List(Of String)
            ' Example: ValueDefault = {x, y} and Value = {z} give the names D1, D2, P1, and Value
            ' becomes {x, y, z}, so each name sits at the same position as its value.
            If IsNothing(RepParTemp) Then
                RepParam = New List(Of String)
                For a As Integer = 1 To ValueDefault.Count
                    RepParam.Add("D" & a)
                Next
                ' The names are built before the insertion below, so this count still covers only
                ' the caller's own values; reversing these steps would add extra P names.
                For a As Integer = 1 To Value.Count
                    RepParam.Add("P" & a)
                Next
                ' Inserting at index a, counting upward, keeps ValueDefault's order intact at the
                ' front of Value.
                For a As Integer = 0 To ValueDefault.Count - 1
                    Value.Insert(a, ValueDefault.Item(a))
                Next
            Else
                RepParam = RepParTemp
            End If

            ' sender is the viewer this handler is bound to, so the cast holds.
            AddParameter(DirectCast(sender, CrystalDecisions.Windows.Forms.CrystalReportViewer), RepDoc, RepPath, Value, RepParam.ToArray)

        Catch ex As Exception
            Dim MessageArgs(0) As String
            MessageArgs(0) = ex.Message
            ' The exception text is passed as the single message argument for the error message.
            Loading_Message(MSG_TYPE.Err, MSG_KEY.ERR_CrystalView, MessageArgs)
            ' BeginInvoke queues onSelver on the form's message loop, so it runs after this
            ' handler returns rather than inside the viewer's Load event.
            Call BeginInvoke(New MethodInvoker(AddressOf onSelver))
        End Try
    End Sub

    ''' <summary>
    ''' Any exception from closing or disposing RepDoc is caught, so it cannot interrupt the form's
    ''' closing.
    ''' </summary>
    Public Sub Closing_Form(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            RepDoc.Close()
            RepDoc.Dispose()
            WindowState = FormWindowState.Normal
        Catch ex As Exception
            Dim Err As Exception = ex
        End Try
    End Sub

    ''' <summary>
    ''' P1 picks the target form and its ARR_INDEX slot, and P2 is the key given to INDEX_NUM; a P1
    ''' that matches no case does nothing.
    ''' </summary>
    Public Sub DoubleClick_AP(P1 As String, P2 As String)
        Select Case P1
            Case "AP-PO"
                Dim Frm As Form = GetChild("AP_PO", "AP_PO")
                Dim Obj As Lib1.AP_PO = Nothing
                ' GetChild returning Nothing means no matching child is open, so a new instance is
                ' created; otherwise the open one is reused and its state carries over.
                If IsNothing(Frm) Then Obj = New Lib1.AP_PO Else Obj = DirectCast(Frm, Lib1.AP_PO)
                With Obj
                    .BringToFront()
                    .MdiParent = F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ' The slot is written before PerformClick, so any code that B_N's click runs
                    ' sees the value computed from P2.
                    ARR_INDEX(6) = INDEX_NUM("dorvolio_ap_po", P2, "")
                    .B_N.PerformClick()
                End With
            Case "AP-IN"
                Dim Frm As Form = GetChild("AP_IN", "AP_IN")
                Dim Obj As Lib1.AP_IN = Nothing
                If IsNothing(Frm) Then Obj = New Lib1.AP_IN Else Obj = DirectCast(Frm, Lib1.AP_IN)
                With Obj
                    .BringToFront()
                    .MdiParent = F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(7) = INDEX_NUM("dorvolio_ap_in", P2, "")
                    .B_N.PerformClick()
                End With
            Case "AP-RET"
                Dim Frm As Form = GetChild("AP_RET", "AP_RET")
                Dim Obj As Lib1.AP_RET = Nothing
                If IsNothing(Frm) Then Obj = New Lib1.AP_RET Else Obj = DirectCast(Frm, Lib1.AP_RET)
                With Obj
                    .BringToFront()
                    .MdiParent = F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(8) = INDEX_NUM("dorvolio_ap_ret", P2, "")
                    .B_N.PerformClick()
                End With
            Case "AP-DN"
                Dim Frm As Form = GetChild("AP_DN", "AP_DN")
                Dim Obj As Lib1.AP_DN = Nothing
                If IsNothing(Frm) Then Obj = New Lib1.AP_DN Else Obj = DirectCast(Frm, Lib1.AP_DN)
                With Obj
                    .BringToFront()
                    .MdiParent = F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(9) = INDEX_NUM("dorvolio_ap_dn", P2, "")
                    .B_N.PerformClick()
                End With
            Case "AP-PY"
                Dim Frm As Form = GetChild("AP_PY", "AP_PY")
                Dim Obj As Lib1.AP_PY = Nothing
                If IsNothing(Frm) Then Obj = New Lib1.AP_PY Else Obj = DirectCast(Frm, Lib1.AP_PY)
                With Obj
                    .BringToFront()
                    .MdiParent = F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(10) = INDEX_NUM("dorvolio_ap_py", P2, "")
                    .B_N.PerformClick()
                End With
            Case "AP-RF"
                Dim Frm As Form = GetChild("AP_RF", "AP_RF")
                Dim Obj As Lib1.AP_RF = Nothing
                If IsNothing(Frm) Then Obj = New Lib1.AP_RF Else Obj = DirectCast(Frm, Lib1.AP_RF)
                With Obj
                    ' StartPosition is read only when a form is first shown, so for a reused form
                    ' this line has no effect.
                    .StartPosition = FormStartPosition.Manual
                    .BringToFront()
                    .MdiParent = F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(11) = INDEX_NUM("dorvolio_ap_rf", P2, "")
                    .B_N.PerformClick()
                End With
            Case "MT-VEN"
                Dim Frm As Form = GetChild("MT_VEN", "MT_VEN")
                Dim Obj As MT.MT_VEN = Nothing
                If IsNothing(Frm) Then Obj = New MT.MT_VEN Else Obj = DirectCast(Frm, MT.MT_VEN)
                With Obj
                    ' As with AP-RF, StartPosition is set to Manual before Show; the other codes
                    ' in this method keep the form's own setting.
                    .StartPosition = FormStartPosition.Manual
                    .BringToFront()
                    .MdiParent = F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(1) = INDEX_NUM("dorvolio_mt_ven", P2, "")
                    .B_N.PerformClick()
                End With
        End Select
    End Sub

    ''' <summary>
    ''' Works like DoubleClick_AP for the receivable codes, which write ARR_INDEX slots 12, 13, 14,
    ''' 17, 18, 21, 22 and 2.
    ''' </summary>
    Public Sub DoubleClick_AR(P1 As String, P2 As String)
        Select Case P1
            Case "AR-QUO"
                Dim Frm As Form = GetChild("AR_QUO", "AR_QUO")
                Dim Obj As Lib2.AR_QUO = Nothing
                If IsNothing(Frm) Then Obj = New Lib2.AR_QUO Else Obj = DirectCast(Frm, Lib2.AR_QUO)
                With Obj
                    .BringToFront()
                    .MdiParent = F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(12) = INDEX_NUM("dorvolio_ar_quo", P2, "")
                    .B_N.PerformClick()
                End With
            Case "AR-SO"
                Dim Frm As Form = GetChild("AR_SO", "AR_SO")
                Dim Obj As Lib2.AR_SO = Nothing
                If IsNothing(Frm) Then Obj = New Lib2.AR_SO Else Obj = DirectCast(Frm, Lib2.AR_SO)
                With Obj
                    .BringToFront()
                    .MdiParent = F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(13) = INDEX_NUM("dorvolio_ar_so", P2, "")
                    .B_N.PerformClick()
                End With
            Case "AR-IN"
                Dim Frm As Form = GetChild("AR_IN", "AR_IN")
                Dim Obj As Lib2.AR_IN = Nothing
                If IsNothing(Frm) Then Obj = New Lib2.AR_IN Else Obj = DirectCast(Frm, Lib2.AR_IN)
                With Obj
                    .BringToFront()
                    .MdiParent = F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(14) = INDEX_NUM("dorvolio_ar_in", P2, "")
                    .B_N.PerformClick()
                End With
            Case "AR-RET"
                Dim Frm As Form = GetChild("AR_RET", "AR_RET")
                Dim Obj As Lib2.AR_RET = Nothing
                If IsNothing(Frm) Then Obj = New Lib2.AR_RET Else Obj = DirectCast(Frm, Lib2.AR_RET)
                With Obj
                    .BringToFront()
                    .MdiParent = F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(17) = INDEX_NUM("dorvolio_ar_ret", P2, "")
                    .B_N.PerformClick()
                End With
            Case "AR-CN"
                Dim Frm As Form = GetChild("AR_CN", "AR_CN")
                Dim Obj As Lib2.AR_CN = Nothing
                If IsNothing(Frm) Then Obj = New Lib2.AR_CN Else Obj = DirectCast(Frm, Lib2.AR_CN)
                With Obj
                    .BringToFront()
                    .MdiParent = F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(18) = INDEX_NUM("dorvolio_ar_cn", P2, "")
                    .B_N.PerformClick()
                End With
            Case "AR-PY"
                Dim Frm As Form = GetChild("AR_PY", "AR_PY")
                Dim Obj As Lib2.AR_PY = Nothing
                If IsNothing(Frm) Then Obj = New Lib2.AR_PY Else Obj = DirectCast(Frm, Lib2.AR_PY)
                With Obj
                    .BringToFront()
                    .MdiParent = F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(21) = INDEX_NUM("dorvolio_ar_py", P2, "")
                    .B_N.PerformClick()
                End With
            Case "AR-RF"
                Dim Frm As Form = GetChild("AR_RF", "AR_RF")
                Dim Obj As Lib2.AR_RF = Nothing
                If IsNothing(Frm) Then Obj = New Lib2.AR_RF Else Obj = DirectCast(Frm, Lib2.AR_RF)
                With Obj
                    ' Only AR-RF and MT-CUS set StartPosition to Manual before Show in this
                    ' method.
                    .StartPosition = FormStartPosition.Manual
                    .BringToFront()
                    .MdiParent = F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ARR_INDEX(22) = INDEX_NUM("dorvolio_ar_rf", P2, "")
                    .B_N.PerformClick()
                End With
            Case "MT-CUS"
                Dim Frm As Form = GetChild("MT_CUS", "MT_CUS")
                Dim Obj As MT.MT_CUS = Nothing
                If IsNothing(Frm) Then Obj = New MT.MT_CUS Else Obj = DirectCast(Frm, MT.MT_CUS)
                With Obj
                    .StartPosition = FormStartPosition.Manual
                    .BringToFront()
                    .MdiParent = F
                    .Show()
                    .WindowState = FormWindowState.Normal
                    ' MT-CUS writes slot 2, just as MT-VEN in DoubleClick_AP writes slot 1, and
                    ' then raises B_N's click like the other cases.
                    ARR_INDEX(2) = INDEX_NUM("dorvolio_mt_cus", P2, "")
                    .B_N.PerformClick()
                End With
        End Select
    End Sub
End Class
