Imports System.Globalization

''' <summary>
''' Amount box T_1 with its currency-code box T_2 (read-only) on the right. Forms read and write
''' T_1.Text and T_2.Text themselves; the My* events pass on T_1's own events with T_1 as sender.
''' </summary>
Public Class CustomTextBox
    Public Event MyKeyUp(sender As Object, e As KeyEventArgs)
    Public Event MyLeave(sender As Object, e As EventArgs)
    Public Event MyMouseDown(sender As Object, e As MouseEventArgs)

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

#Region "PROPERTY"
    Public Property CustomTextBoxAlign As HorizontalAlignment
        Get
            Return T_1.TextAlign
        End Get
        Set(value As HorizontalAlignment)
            T_1.TextAlign = value
        End Set
    End Property

    Public Property CustomTextBoxReadOnly As Boolean
        Get
            Return T_1.ReadOnly
        End Get
        Set(value As Boolean)
            T_1.ReadOnly = value
        End Set
    End Property

    Private _CustomTextBoxInputNumber As Boolean = False
    ''' <summary>
    ''' T_1 takes only a decimal number (digits, one decimal point, minus).
    ''' </summary>
    Public Property CustomTextBoxInputNumber As Boolean
        Get
            Return _CustomTextBoxInputNumber
        End Get
        Set(value As Boolean)
            _CustomTextBoxInputNumber = value
        End Set
    End Property

    Private _CustomTextBoxInputNumberInteger As Boolean = False
    ''' <summary>
    ''' T_1 takes only digits. It wins over CustomTextBoxInputNumber when both are set.
    ''' </summary>
    Public Property CustomTextBoxInputNumberInteger As Boolean
        Get
            Return _CustomTextBoxInputNumberInteger
        End Get
        Set(value As Boolean)
            _CustomTextBoxInputNumberInteger = value
        End Set
    End Property

    ''' <summary>
    ''' The number in T_1, read with thousands separators ("1,234.50" gives 1234.5); 0 when T_1 is
    ''' empty or not a number.
    ''' </summary>
    Public ReadOnly Property TextValue As Double
        Get
            Dim D As Double
            If Double.TryParse(T_1.Text, NumberStyles.Any, CultureInfo.CurrentCulture, D) Then Return D
            Return 0
        End Get
    End Property
#End Region

    Private Sub T_1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles T_1.KeyPress
        If _CustomTextBoxInputNumberInteger Then
            IntegerInput(e, sender)
        ElseIf _CustomTextBoxInputNumber Then
            DoubleInput(e, sender)
        End If
    End Sub

    Private Sub T_1_KeyUp(sender As Object, e As KeyEventArgs) Handles T_1.KeyUp
        RaiseEvent MyKeyUp(sender, e)
    End Sub

    Private Sub T_1_Leave(sender As Object, e As EventArgs) Handles T_1.Leave
        RaiseEvent MyLeave(sender, e)
    End Sub

    Private Sub T_1_MouseDown(sender As Object, e As MouseEventArgs) Handles T_1.MouseDown
        RaiseEvent MyMouseDown(sender, e)
    End Sub
End Class
