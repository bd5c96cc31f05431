Imports CustomClass.CustomModule
Public Class MT_IN_HIS
#Region "Property"
    ''' <summary>
    ''' Read by index, so it needs at least three items; too few makes Load_Press fall into its
    ''' Catch.
    ''' </summary>
    Public Property Params As New List(Of Object)
    ''' <summary>ARR_INDEX slots of the two documents a row opens.</summary>
    Private Enum FORMID
        AP_IN = 7
        AR_IN = 14
    End Enum
#End Region
#Region "ProceduresList"
#Region "Load_Press"
    Public Sub Load_Press()
        Try
            DGV1.DataSource = GetProcedure("DORVOLIO_PRO_LOAD_PY_HIS", "P1", Params(2), "P2", Params(0)).Tables(0)
            Dim DB_FormatKey As List(Of Integer)
            Dim DB_Format As List(Of String)
            DB_FormatKey = New List(Of Integer)
            DB_Format = New List(Of String)
            ' Double and Decimal columns fill the two lists in step, so each index lines up with
            ' its format. For example, Params(1) = 2 gives "N2" for every numeric column.
            DGV1.Columns.Cast(Of DataGridViewColumn)().ToList.ForEach(Sub(c)
                                                                          Select Case c.ValueType
                                                                              Case GetType(Date), GetType(Date)
                                                                                  c.DefaultCellStyle.Format = "dd-MMM-yyyy"
                                                                              Case GetType(Double), GetType(Decimal)
                                                                                  DB_FormatKey.Add(c.Index)
                                                                                  DB_Format.Add("N" & Params(1))
                                                                          End Select
                                                                      End Sub)

            DGV1.IsNumberDoubleFormatIndex = DB_Format.ToArray()
            DGV1.IsNumberDoubleIndex = DB_FormatKey.ToArray()
            DGV1.AutoResizeColumns()
            Dim A_Amount As Double = 0
            Dim A_PayMent As Double = 0
            DGV1.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).ToList.ForEach(Sub(r)
                                                                                                   A_Amount = ToDouble(A_Amount + r.Cells("Original Amount").Value, Params(1))
                                                                                                   A_PayMent = ToDouble(A_PayMent + r.Cells("Payment to Date").Value, Params(1))
                                                                                               End Sub)
            L_AMT.Text = ToDoubleFormat(A_Amount, Params(1))
            L_PAID.Text = ToDoubleFormat(A_PayMent, Params(1))
        Catch ex As Exception
            Loading_Message(MSG_TYPE.Critical, MSG_KEY.LoadDtErr, ex.Message)
        End Try
    End Sub
#End Region
#End Region
#Region "Method"
#Region "From Load"
    Public Sub AP_PY_APP_Load(sender As Object, e As EventArgs) Handles Me.Load
        MyIcon(Me)
        Me.Top = 0
        Load_Press()
    End Sub
#End Region

    Public Sub CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV1.CellDoubleClick
        ' A header click has RowIndex -1 and has no row to open.
        If e.RowIndex = -1 Then Return
        ' Only "MT-VEN" opens AP_IN; any other value opens AR_IN.
        If Params(2) = "MT-VEN" Then
            ' When MyPermission returns True, the handler leaves before opening a form or setting
            ' DialogResult.
            If MyPermission(FrmRep.AP_IN, Permission.View, "AP_IN") Then Return
            Dim R As DataGridViewRow = DGV1.Rows(e.RowIndex)
            Dim ChildForm As Form = GetChild("AP_IN", "AP_IN")
            Dim F2 As Lib1.AP_IN = Nothing
            ' An AP_IN child that GetChild already finds is reused; otherwise a new one is
            ' created.
            If IsNothing(ChildForm) Then F2 = New Lib1.AP_IN Else F2 = ChildForm
            With F2
                .BringToFront()
                .MdiParent = F
                .Show()
                ' The key comes from the row's first cell. It is stored before the queued B_N
                ' click, because BeginInvoke runs that click later.
                ARR_INDEX(FORMID.AP_IN) = INDEX_NUM("dorvolio_ap_in", R.Cells(0).Value, "")
                ' Clicked once this dialog has closed: Mono keeps the other windows disabled while it is up.
                CType(F, Form).BeginInvoke(New MethodInvoker(AddressOf .B_N.PerformClick))
            End With
            F2 = Nothing
        Else
            If MyPermission(FrmRep.AR_IN, Permission.View, "AR_IN") Then Return
            Dim R As DataGridViewRow = DGV1.Rows(e.RowIndex)
            Dim ChildForm As Form = GetChild("AR_IN", "AR_IN")
            Dim F2 As Lib2.AR_IN = Nothing
            If IsNothing(ChildForm) Then F2 = New Lib2.AR_IN Else F2 = ChildForm
            With F2
                .BringToFront()
                .MdiParent = F
                .Show()
                ARR_INDEX(FORMID.AR_IN) = INDEX_NUM("dorvolio_ar_in", R.Cells(0).Value, "")
                ' Clicked once this dialog has closed: Mono keeps the other windows disabled while it is up.
                CType(F, Form).BeginInvoke(New MethodInvoker(AddressOf .B_N.PerformClick))
            End With
            F2 = Nothing
        End If
        ' When this form is shown as a dialog, this closes it with OK after the child form is
        ' open.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
#End Region

End Class
