''' <summary>
''' Draws a table tile with a border, a name strip, a status line showing Available or the DAT_START
''' time, and a free or busy icon, with CUS_COUNT beside the icon when the table is busy. The border
''' takes POS_COLOR1 when the grandparent CTR_OTL's OTL_SELECTED has this tile's Name. A click loads
''' DS through GetProcedure, stores a Clone in OTL_SELECTED and repaints every sibling so the
''' highlight moves. NEW_BILL_ID and NEW_LINE read DS, so a click must have loaded it first.
''' </summary>
Public Class MyOtl
    Inherits Label
    Private IsEnter As Boolean = False
    ''' <summary>
    ''' The bill whose lines NEW_LINE numbers; it starts at 1 and is copied by Clone.
    ''' </summary>
    Public BILL_SELECTED As Integer = 1
    Public CUS_COUNT As Integer = 1
    Public DS As DataSet = Nothing
    ''' <summary>
    ''' DateTime cannot be null, so Nothing here is DateTime.MinValue, and the comparisons with
    ''' Nothing below treat that value as a free table.
    ''' </summary>
    Public DAT_START As DateTime = Nothing
    Private _ForeColor_Seleted As Color = Color.White
    Private _Selected_BackColor As Color = Color.FromArgb(34, 43, 53)

    Public Sub New()
        DoubleBuffered = True
        AutoSize = False
    End Sub
    Protected Overrides Sub OnPaint(pe As System.Windows.Forms.PaintEventArgs)
        Dim S As New StringFormat() With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
        ' A Nothing grandparent only skips the border highlight.
        Dim OTL_SEL As CTR_OTL = Me.Parent.Parent
        Dim Back_Color = Color.FromArgb(30, 34, 43, 53)

        If Not IsNothing(OTL_SEL) Then
            If Not IsNothing(OTL_SEL.OTL_SELECTED) Then
                ' Compared by Name because OTL_SELECTED holds a clone, not this instance.
                If OTL_SEL.OTL_SELECTED.Name = Me.Name Then
                    Back_Color = POS_COLOR1
                End If
            End If
        End If

        Using BP As New Pen(Back_Color)
            pe.Graphics.DrawRectangle(BP, 0, 0, Me.Width - 1, Me.Height - 1)
        End Using

        Dim NAME_FONT As New Font("Khmer OS System", 12)
        Dim S1 = TextRenderer.MeasureText(Me.Text, NAME_FONT)
        ' Layout runs up from the bottom. With Height 150 and a 20 px name line, R1 spans y 108 to
        ' 148, R spans y 88 to 108, and 0 to 88 is left for the icon.
        Dim R As New Rectangle(1, Height - S1.Height * 3 - 2, Width - 2, S1.Height)
        Dim R1 As New Rectangle(1, Height - S1.Height * 2 - 2, Width - 2, S1.Height * 2)

        ' The same colour fills the name strip and colours the status text: POS_COLOR2 when free,
        ' POS_COLOR1 when busy.
        If DAT_START = Nothing Then
            Back_Color = POS_COLOR2
        Else
            Back_Color = POS_COLOR1
        End If

        Dim BB As New SolidBrush(Back_Color), WB As New SolidBrush(Color.White)
        pe.Graphics.FillRectangle(BB, R)
        pe.Graphics.DrawString(Me.Text, NAME_FONT, WB, R, S)
        NAME_FONT.Dispose()

        Dim TXT = If(DAT_START = Nothing, "Available", DAT_START.ToString("dd-MMM-yyyy hh:mm:ss tt"))
        pe.Graphics.DrawString(TXT, Me.Font, BB, R1, S)
        BB.Dispose()
        WB.Dispose()
        Dim IMG_PATH = If(DAT_START = Nothing, Application.StartupPath & "\File\IMG\SYS_MENU\OTL_DEF.PNG", Application.StartupPath & "\File\IMG\SYS_MENU\OTL_DEF_BUSY.PNG")
        If FileExists(IMG_PATH) Then
            Dim IMG1 As Bitmap = SafeImageFromFile(IMG_PATH)
            ' Centres the icon above the strip: with Width 120, Height 150, a 20 px line and a
            ' 64x64 icon, X = 28 and Y = 44 - 32 = 12.
            Dim IMG_X As Integer = Width / 2 - IMG1.Width / 2, IMG_Y As Integer = ((Height - S1.Height * 3 - 2) / 2) - IMG1.Height / 2
            pe.Graphics.DrawImage(IMG1, IMG_X, IMG_Y)
            If DAT_START <> Nothing And CUS_COUNT > 0 Then
                S.Alignment = StringAlignment.Far
                S.LineAlignment = StringAlignment.Center
                Using CB As New SolidBrush(POS_COLOR1)
                    ' The count is right-aligned in the band from x 0 to the icon's left edge, at
                    ' the icon's height.
                    pe.Graphics.DrawString(CUS_COUNT, Font, CB, New Rectangle(0, IMG_Y, IMG_X, IMG1.Height), S)
                End Using
            End If
            IMG1.Dispose()
        End If
    End Sub
    Protected Overrides Sub OnClick(e As System.EventArgs)
        Dim OTL_SEL As CTR_OTL = Me.Parent.Parent
        ' DS is reloaded on every click, keyed by Name, before Clone so the stored copy carries
        ' the fresh DataSet.
        DS = GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", "P1", Me.Name)
        OTL_SEL.OTL_SELECTED = Clone()
        Clear_Selected()
        MyBase.OnClick(e)
    End Sub
    Public Function Clone() As MyOtl
        ' The copy has no parent and shares the same DataSet reference as this tile.
        Return New MyOtl With {.Name = Name, .Text = Text, .DAT_START = DAT_START, .CUS_COUNT = CUS_COUNT, .DS = DS, .BILL_SELECTED = BILL_SELECTED}
    End Function

    Private Sub Clear_Selected()
        Try
            ' Each repainted sibling rechecks OTL_SELECTED in OnPaint, which moves the border
            ' highlight to the clicked tile.
            Me.Parent.Controls.Cast(Of Control).ToList.ForEach(Sub(r) r.Refresh())
        Catch ex As Exception
        End Try
    End Sub
    Public Property ForeColor_Seleted() As Color
        Get
            Return _ForeColor_Seleted
        End Get
        Set(ByVal value As Color)
            _ForeColor_Seleted = value
        End Set
    End Property
    Public Property Selected_BackColor() As Color
        Get
            Return _Selected_BackColor
        End Get
        Set(ByVal value As Color)
            _Selected_BackColor = value
        End Set
    End Property
    Public Function NEW_LINE() As Integer
        Dim LINE As Integer = 1
        Dim R = GetTable("pos_bill_det T1", "COALESCE(MAX(T1.int_line),0) + 1 AS LINE", Nothing, New Object() {"T1.var_otlid", "=", Me.Name, "AND", "T1.int_billid", "=", BILL_SELECTED}, Nothing, Nothing)
        If R.Rows.Count > 0 Then LINE = ToDouble(R(0)(0), 0)
        Dim DR = DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(x) CBool(x("int_billid") = BILL_SELECTED And x("int_line") = LINE)).FirstOrDefault
        If Not IsNothing(DR) Then LINE = DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(x) CBool(x("int_billid") = BILL_SELECTED)).Select(Function(x) ToDouble(x("int_line"), 0)).Max + 1
        Return LINE
    End Function
    Public Function NEW_BILL_ID() As Integer
        Dim bill As Integer = 1
        ' Follows the same two steps as NEW_LINE, but the DS fallback takes the highest bill over
        ' all rows of table 0.
        Dim R = GetTable("pos_bill T1", "COALESCE(MAX(T1.int_billid),0) + 1 AS LINE", Nothing, New Object() {"T1.var_otlid", "=", Me.Name}, Nothing, Nothing)
        If R.Rows.Count > 0 Then bill = ToDouble(R(0)(0), 0)
        Dim DR = DS.Tables(0).Rows.Cast(Of DataRow).Where(Function(x) CBool(x("int_billid") = bill)).FirstOrDefault
        If Not IsNothing(DR) Then bill = DS.Tables(0).Rows.Cast(Of DataRow).Select(Function(x) ToDouble(x("int_billid"), 0)).Max + 1
        Return bill
    End Function
    ''' <summary>
    ''' Drops a bill header row of an emptied bill from DS; the caller deletes it from pos_bill.
    ''' </summary>
    Public Sub DAT(ByVal Row As DataRow)
        DS.Tables(0).Rows.Remove(Row)
    End Sub
    ''' <summary>
    ''' The table's identity, compared between a tile and a clone by CODE, the table code (Name).
    ''' </summary>
    Public Function OTL_INFO() As MyOtl
        ' Returns this instance itself, unlike Clone.
        Return Me
    End Function
    Public Function CODE() As String
        Return Name
    End Function
End Class
