Imports CustomClass.CustomModule

''' <summary>
''' Auto pay: asks how much to place on the open documents of a payment, receipt or refund. The
''' caller passes the amount that can be placed, the amount placed now and the decimals; on OK,
''' Balance(0) is the amount to place, and the caller spreads it over its lines (Spread: oldest
''' document first), Balance(0) keeping what is left over.
''' </summary>
Public Class AUTOPAY

    Private ReadOnly Total As Double
    Private ReadOnly Applied As Double
    Private ReadOnly Dec As Integer

    ''' <summary>Element 0 is the amount to place, set when the dialog closes with OK.</summary>
    Public ReadOnly Property Balance As Double() = {0}

    ''' <summary>Values: 0 the amount that can be placed, 1 the amount placed now, 2 decimals.</summary>
    Public Sub New(ByVal Values() As Double)
        Me.New(Values(0), Values(1), CInt(Values(2)))
    End Sub

    Public Sub New(ByVal Total As Double, ByVal Applied As Double, ByVal Dec As Integer)
        InitializeComponent()
        Me.Total = ToDouble(Total, Dec)
        Me.Applied = ToDouble(Applied, Dec)
        Me.Dec = Dec
    End Sub

    Public Sub AUTOPAY_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MyIcon(Me)
        T_TOTAL.Text = ToDoubleFormat(Total, Dec)
        T_APPLIED.Text = ToDoubleFormat(Applied, Dec)
        ' The whole amount is offered; the lines are placed afresh from it.
        T_AMT.Text = ToDoubleFormat(Total, Dec)
        T_AMT.SelectAll()
    End Sub

    Public Sub T_AMT_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_AMT.KeyPress
        DoubleInput(e, sender)
    End Sub

    Public Sub B_OK_Click(sender As Object, e As EventArgs) Handles B_OK.Click
        Dim Amt As Double = ToDouble(T_AMT.Text, Dec)
        ' Nothing negative, and no more than the documents can take.
        If Amt < 0 OrElse Amt > Total Then
            Loading_Message(3, 11, L_AMT.Text)
            T_AMT.Focus()
            DialogResult = Windows.Forms.DialogResult.None
            Exit Sub
        End If
        Balance(0) = Amt
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Spreads Balance(0) over documents with the given open amounts, oldest date first (equal
    ''' dates keep their order): each takes what it has open until the amount runs out. Returns
    ''' the share of each document, in the order given; Balance(0) is left with what no document
    ''' could take. For example 100 over 80 (January), 30 (February) and 40 (March) gives 80, 20
    ''' and 0.
    ''' </summary>
    Public Shared Function Spread(ByVal Balance() As Double, ByVal Open As IList(Of Double), ByVal Dates As IList(Of Date), ByVal Dec As Integer) As Double()
        Dim Share(Open.Count - 1) As Double
        For Each I As Integer In Enumerable.Range(0, Open.Count).OrderBy(Function(X) Dates(X))
            If Balance(0) <= 0 Then Exit For
            Dim Take As Double = ToDouble(Math.Min(Math.Max(Open(I), 0), Balance(0)), Dec)
            Share(I) = Take
            Balance(0) = ToDouble(Balance(0) - Take, Dec)
        Next
        Return Share
    End Function

End Class
