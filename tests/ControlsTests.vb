Imports System.Globalization
Imports System.Reflection
Imports CustomClass

''' <summary>
''' The rules the forms rely on in CustomDataGridView and CustomTextBox.
''' </summary>
Public Class ControlsTests
    Public Sub New()
        Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
    End Sub

    ''' <summary>
    ''' Raises a protected On* method of a control, as the user's key or focus would.
    ''' </summary>
    Private Shared Sub Raise(C As Control, Name As String, e As EventArgs)
        GetType(Control).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(C, {e})
    End Sub

    Private Shared Function Grid(F As Form, ParamArray Headers() As String) As CustomDataGridView
        Dim G As New CustomDataGridView With {.Dock = DockStyle.Fill}
        Headers.ToList.ForEach(Sub(h) G.Columns.Add(h, h))
        F.Controls.Add(G)
        Return G
    End Function

    <Fact>
    Public Sub Numeric_Columns_Show_Their_Format_And_Are_Edited_As_Plain_Numbers()
        Using F As New Form
            Dim G As CustomDataGridView = Grid(F, "Item", "Qty", "Amount")
            G.IsNumberIntegerFormatIndex = {"N0"} : G.IsNumberIntegerIndex = {1}
            G.IsNumberDoubleFormatIndex = {"N2"} : G.IsNumberDoubleIndex = {2}
            G.Rows.Add("1000", 1200, "1234.5")
            Assert.Equal("1000", G.Rows(0).Cells(0).FormattedValue)
            Assert.Equal("1,200", G.Rows(0).Cells(1).FormattedValue)
            Assert.Equal("1,234.50", G.Rows(0).Cells(2).FormattedValue)
            F.Show()
            G.CurrentCell = G.Rows(0).Cells(2)
            G.BeginEdit(False)
            Assert.Equal("1234.5", G.EditingControl.Text)
            G.EditingControl.Text = "99.5"
            G.EndEdit()
            Assert.Equal(99.5, Convert.ToDouble(G.Rows(0).Cells(2).Value))
            Assert.Equal("99.50", G.Rows(0).Cells(2).FormattedValue)
        End Using
    End Sub

    <Fact>
    Public Sub Lookup_Button_Shows_On_Listed_Columns_Tagged_With_The_Column_Name()
        Using F As New Form
            Dim G As CustomDataGridView = Grid(F, "Item Id", "Item Name", "Uom Id")
            G.ShowButtonIndex = {0, 2}
            F.Show()
            G.CurrentCell = G.Rows(0).Cells(2)
            Assert.True(G.att_Button.Visible)
            Assert.Equal("Uom Id", G.att_Button.Tag)
            G.CurrentCell = G.Rows(0).Cells(1)
            Assert.False(G.att_Button.Visible)
            G.CurrentCell = G.Rows(0).Cells(0)
            G.ShowButton = False
            Assert.False(G.att_Button.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Auto_NewRow_Turns_The_New_Row_Placeholder_Into_A_Line()
        Using F As New Form
            Dim G As CustomDataGridView = Grid(F, "Item ID", "Price Code")
            F.Show()
            G.CurrentCell = G.Rows(0).Cells(1)
            G.Auto_NewRow()
            Assert.Equal(2, G.RowCount)
            Assert.Equal(0, G.CurrentCell.RowIndex)
            Assert.Equal(1, G.CurrentCell.ColumnIndex)
            G.Auto_NewRow()
            Assert.Equal(2, G.RowCount)
        End Using
    End Sub

    <Fact>
    Public Sub Delete_Key_Clears_Cells_Or_Removes_Selected_Lines()
        Using F As New Form
            Dim G As CustomDataGridView = Grid(F, "Item", "Qty")
            G.IsAllowUserToDeleteCells = True
            G.Columns(0).ReadOnly = True
            G.Rows.Add("A", 5) : G.Rows.Add("B", 6)
            F.Show()
            G.CurrentCell = G.Rows(0).Cells(1)
            G.Rows(0).Cells(0).Selected = True
            Raise(G, "OnKeyDown", New KeyEventArgs(Keys.Delete))
            Assert.Equal("A", G.Rows(0).Cells(0).Value)
            Assert.Null(G.Rows(0).Cells(1).Value)
            G.ClearSelection()
            G.Rows(1).Selected = True
            Raise(G, "OnKeyDown", New KeyEventArgs(Keys.Delete))
            Assert.Equal(2, G.RowCount)
            Assert.Equal("A", G.Rows(0).Cells(0).Value)
        End Using
    End Sub

    <Fact>
    Public Sub Row_Picked_From_The_F12_List_Stays_Over_The_Text_Typed_In_The_Cell()
        ' The form has its BindingContext already, as the document forms have.
        Using F As New Form With {.BindingContext = New BindingContext}
            Dim G As CustomDataGridView = Grid(F, "Location Id")
            G.Rows.Add("X")
            F.Show()
            G.CurrentCell = G.Rows(0).Cells(0)
            G.BeginEdit(True)
            G.EditingControl.Text = "MAIN"
            G.EditingControl.Focus()
            ' The list as the document forms open it on F12: hosted in the form, its rows focused.
            Dim Choices As New DataTable
            Choices.Columns.Add("Location Code")
            Choices.Rows.Add("MAIN") : Choices.Rows.Add("MAIN-WH")
            Dim L As New SHOW With {.TopLevel = False, .Pro_DT = Choices, .Pro_TextBox = G.EditingControl}
            F.Controls.Add(L) : L.Show() : L.dgv.Focus()
            G.CurrentCell.Value = L.dgv.Rows(1).Cells(0).Value
            L.Close() : G.Focus()
            G.EndEdit()
            Assert.Equal("MAIN-WH", G.Rows(0).Cells(0).Value)
        End Using
    End Sub

    <Fact>
    Public Sub Amount_Box_Takes_Numbers_Reads_Its_Value_And_Passes_T_1_Events()
        Dim T As New CustomTextBox With {.CustomTextBoxInputNumber = True}
        Dim Key As New KeyPressEventArgs("a"c)
        Raise(T.T_1, "OnKeyPress", Key)
        Assert.True(Key.Handled)
        Key = New KeyPressEventArgs("5"c)
        Raise(T.T_1, "OnKeyPress", Key)
        Assert.False(Key.Handled)
        T.T_1.Text = "1,234.50"
        Assert.Equal(1234.5, T.TextValue)
        Dim Sender As Object = Nothing
        AddHandler T.MyLeave, Sub(s, e) Sender = s
        Raise(T.T_1, "OnLeave", EventArgs.Empty)
        Assert.Same(T.T_1, Sender)
    End Sub
End Class
