Imports CustomClass.CustomModule
Imports MySql.Data.MySqlClient

Partial Public Class AR_RET
    Inherits System.Windows.Forms.Form

    ''' <summary>What each hidden header box (TXT_HIDE) holds.</summary>
    Private Enum table
        H_DISPER = 0
        H_VATPER = 1
        H_WHTPER = 2
        H_SA_ID = 3
    End Enum

    ''' <summary>The ARR_INDEX slots of the forms this one moves to after posting.</summary>
    Private Enum FormType
        FormAR_RET = 17
        FormGL_JE = 31
    End Enum

    ''' <summary>The column of the discount table that holds the home-currency discount.</summary>
    Private Const D_NUM_DIS As String = "dou_fundisdol"

    ''' <summary>A line that is sold: not the new-row placeholder, and with an item.</summary>
    Private Function IncomeValue(ByVal Row As DataGridViewRow) As Boolean
        Return Not Row.IsNewRow AndAlso NullOK(Row.Cells("Item Id").Value) <> ""
    End Function

    Private Sub RemoveDetailRow(ByVal Row As DataGridViewRow)
        DGV.Rows.Remove(Row)
    End Sub

    ''' <summary>
    ''' A line of the invoice returned (DORVOLIO_PRO_LOAD_ORDER "AR-RET") into the grid. The
    ''' procedure returns the lines in the grid's column order, so the row goes in by position.
    ''' </summary>
    Private Sub AddPODetail(ByVal Row As DataRow)
        DGV.Rows.Add(Row.ItemArray)
    End Sub

    ''' <summary>As AddPODetail, for a return made from a sales invoice.</summary>
    Private Sub mr(ByVal Row As DataRow)
        DGV.Rows.Add(Row.ItemArray)
    End Sub

    ''' <summary>As AddPODetail, for the invoices listed by Load_Press.</summary>
    Private Sub Load_New(ByVal Row As DataRow)
        DGV.Rows.Add(Row.ItemArray)
    End Sub

    ''' <summary>The return's rate (1 when none is set), as the VAT base of B_VAT takes it.</summary>
    Private ReadOnly Property G_TOTAL_RATE As Double
        Get
            Return If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
        End Get
    End Property

    ''' <summary>A cell value as a number, 0 for an empty cell.</summary>
    Private Function CDONULL(ByVal Value As Object) As Double
        Return ToDouble(Value)
    End Function

    ''' <summary>
    ''' Writes expense line Row of return Num into the detail table (Ds.Tables(0), the Table that
    ''' Adapters(0) updates): numbered after the highest line MaxLine, with its amount (EXT_PRICE),
    ''' discount (DISC_AMT) and net (NET) rounded with the decimals given and converted at the
    ''' return's rate. Returns the line number, the key of the expense's description rows.
    ''' </summary>
    Private Function SaveDataMasterEXP(ByVal Num As String, ByVal Table As String, ByVal Row As DataGridViewRow, ByVal MaxLine As Integer,
                                       ByVal DecQty As Integer, ByVal DecCost As Integer, ByVal DecAmt As Integer, ByVal DecAmtFun As Integer,
                                       ByVal DecPer As Integer, ByVal Qty As Double, ByVal DecPerSys As Integer, ByVal Adapters() As MySqlDataAdapter) As String
        Dim Rate As Double = If(ToDoubleNoRound(T_RATE1.Text.Trim) <= 0, 1, ToDoubleNoRound(T_RATE1.Text.Trim))
        Dim Line As Integer = MaxLine + Row.Index + 1
        Dim Amt As Double = ToDouble(Row.Cells("EXT_PRICE").Value, DecAmt)
        Dim Disc As Double = ToDouble(Row.Cells("DISC_AMT").Value, DecAmt)
        Dim R As DataRow = Ds.Tables(0).NewRow
        R("var_id") = Num
        R("var_polineid") = Line
        R("dou_qty") = ToDouble(Qty, DecQty)
        R("dou_cost") = ToDouble(Row.Cells("RATE").Value, DecCost)
        R("dou_disper") = ToDouble(Row.Cells("DISCPER").Value, DecPer)
        R("dou_funsub") = ToDouble(Amt * Rate, DecAmtFun)
        R("dou_fundisdol") = ToDouble(Disc * Rate, DecAmtFun)
        R("dou_funnet") = ToDouble(ToDouble(Row.Cells("NET").Value, DecAmt) * Rate, DecAmtFun)
        R("dou_funtaxdol") = 0
        R("dou_funtaxdol1") = 0
        Ds.Tables(0).Rows.Add(R)
        Return CStr(Line)
    End Function

    ''' <summary>
    ''' Replaces the description lines of expense line ExpID of this return in Table with the
    ''' lines of the expense's description (the COMP cell's Tag, one line each).
    ''' </summary>
    Private Sub SaveDataExpDescription(ByVal ExpID As String, ByVal Table As String, ByVal Row As DataGridViewRow, ByVal Adapters() As MySqlDataAdapter)
        DeleteTable(Table, {"var_id", "=", T_ID.Text.Trim, "AND", "var_polineid", "=", ExpID})
        Dim Lines() As String = NullOK(Row.Cells("COMP").Tag).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        For I As Integer = 0 To Lines.Length - 1
            InsertTable(Table, {"var_id", T_ID.Text.Trim, "var_polineid", ExpID, "int_line", I + 1, "txt_desc", Lines(I)})
        Next
    End Sub

End Class
