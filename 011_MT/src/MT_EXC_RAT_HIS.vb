' Shows the rows that the DORVOLIO_PRO_LOAD_EXC_RAT procedure returns for one code passed in
' through Param. The caller must add that code as Param's first item before the form loads. Load
' then calls MyLoadData, which reads Param(0) and binds the first returned table. It then
' right-aligns the Double and Decimal columns and formats the Date columns as day-month-year.
Imports CustomClass.CustomModule

Public Class MT_EXC_RAT_HIS

    Sub New()
        InitializeComponent()
        ' Param starts empty, so if no value is added before Load, Param(0) in MyLoadData throws.
        Param = New List(Of String)
    End Sub

    Sub MT_CUR_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MyIcon(Me)
        Top = 0
        MyLoadData()
    End Sub

    Sub MyLoadData()
        Dim DS As DataSet = GetProcedure("DORVOLIO_PRO_LOAD_EXC_RAT", "P1", Param(0))
        DGV.DataSource = DS.Tables(0)
        DGV.Columns.Cast(Of DataGridViewColumn).ToList.ForEach(Sub(c)
                                                                   Dim s As Type = c.ValueType
                                                                   If s Is GetType(Double) OrElse s Is GetType(Decimal) Then
                                                                       c.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                                                                       c.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                                                                   ElseIf s Is GetType(Date) Then
                                                                       c.DefaultCellStyle.Format = "dd-MMM-yyyy"
                                                                   End If
                                                               End Sub)
    End Sub

#Region "Property"
    Property Param As List(Of String)
#End Region
End Class
