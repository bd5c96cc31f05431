' A Label that stands for one take-away order. A normal click reloads the order's detail DataSet
' through the stored procedure and hands a copy to the grandparent CTR_TAKE_AWAY as OTL_SELECTED,
' then repaints its siblings. A click inside REC_LOC instead shows a drop-down holding the
' customer address. The DS loaded on click feeds NEW_LINE and NEW_BILL_ID, which weigh the
' database maximum against rows already held in DS, so bills and lines not yet saved still get
' distinct numbers.
Imports System.Drawing.Drawing2D

Public Class MyTakeAway
    Inherits Label
    Dim IsEnter As Boolean = False
    Public BILL_SELECTED As Integer = 1
    Public CUS_ID As String = ""
    Public CUS_NAME As String = ""
    Public CUS_TEL As String = ""
    Public CUS_ADDR As String = ""
    Public DS As DataSet = Nothing
    Public DAT_START As Date
    Private REC_LOC As Rectangle = New Rectangle
    Private AddressPopup As ToolStripDropDown
    Private AddressHost As ToolStripControlHost
    Sub New()
        Me.DoubleBuffered = True
        Me.AutoSize = False
    End Sub
    ''' <summary>
    ''' Returns a D by D square scaled with bicubic interpolation from a copy of B, so a 64x32
    ''' source with D = 32 comes out stretched to 32x32.
    ''' </summary>
    Private Function GET_IMG(ByVal B As Bitmap, ByVal D As Integer) As Bitmap
        Dim ResizedImage As Bitmap
        Dim Graf As Graphics
        Dim B1 As Bitmap = New Bitmap(B)
        ResizedImage = New Bitmap(D, D)
        Graf = Graphics.FromImage(ResizedImage)
        Graf.InterpolationMode = InterpolationMode.HighQualityBicubic
        Graf.DrawImage(B1, 0, 0, ResizedImage.Width, ResizedImage.Height)
        Return ResizedImage
    End Function
    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        Dim P As Point = Me.PointToClient(MousePosition)
        ' The mouse position is turned into client coordinates so it can be tested against
        ' REC_LOC.
        If REC_LOC.Contains(P) Then
            ' Any earlier popup is disposed before a new one is built, so repeated address clicks
            ' do not pile up drop-downs.
            If AddressPopup IsNot Nothing Then AddressPopup.Dispose()
            AddressPopup = New ToolStripDropDown
            AddressPopup.Items.Clear()
            Dim TBL As New MyTableLayoutPanel
            TBL.Dock = DockStyle.Fill
            ' The popup is twice the label's width and as tall as it, with a fixed 50 px top row
            ' for the close icon and the rest for the address text.
            TBL.Size = New Size(Me.Width * 2, Me.Height)
            TBL.ColumnCount = 1
            TBL.RowCount = 2
            TBL.ColumnStyles.Clear()
            TBL.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            TBL.RowStyles.Clear()
            TBL.RowStyles.Add(New RowStyle(SizeType.Absolute, 50))
            TBL.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
            Dim B1 As New PictureBox
            B1.Dock = DockStyle.Right
            B1.Size = New Size(50, 50)
            B1.SizeMode = PictureBoxSizeMode.Zoom
            B1.ImageLocation = Application.StartupPath & "\File\IMG\SYS_MENU\CLOSE.PNG"
            AddHandler B1.Click, AddressOf CLOSE_CLICK
            TBL.Controls.Add(B1, 0, 0)
            Dim LB As New Label
            LB.AutoSize = False
            LB.Dock = DockStyle.Fill
            LB.Text = CUS_ADDR
            LB.TextAlign = ContentAlignment.TopLeft
            LB.Font = New Font("Khmer OS System", 10)
            TBL.Controls.Add(LB, 0, 1)
            ' Zero margin and padding with AutoSize off keep the host exactly the panel's size;
            ' the popup opens just below the label at (0, Height).
            AddressHost = New ToolStripControlHost(TBL)
            AddressHost.Margin = Padding.Empty
            AddressHost.Padding = Padding.Empty
            AddressHost.AutoSize = False
            AddressHost.Size = TBL.Size
            AddressPopup.Size = TBL.Size
            AddressPopup.Items.Add(AddressHost)
            AddressPopup.Show(Me, 0, Me.Height)
        Else
            ' The cast needs this label to sit two levels below a CTR_TAKE_AWAY.
            Dim TakeAway As CTR_TAKE_AWAY = Me.Parent.Parent
            ' DS is reloaded before Clone so the copy handed to the parent carries the fresh data.
            DS = GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", "P1", Me.Name)
            TakeAway.OTL_SELECTED = Clone()
            Clear_Selected()
            MyBase.OnClick(e)
        End If
    End Sub
    ''' <summary>
    ''' Runs the same selection steps as a normal click from code, passing Nothing as the event
    ''' arguments.
    ''' </summary>
    Public Sub Performclick()
        Dim TakeAway As CTR_TAKE_AWAY = Me.Parent.Parent
        DS = GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", "P1", Me.Name)
        TakeAway.OTL_SELECTED = Clone()
        Clear_Selected()
        MyBase.OnClick(Nothing)
    End Sub
    ''' <summary>
    ''' Copies the order fields only; DS is a reference, so the clone and this label share one
    ''' DataSet, and the colour properties keep their defaults.
    ''' </summary>
    Public Function Clone() As MyTakeAway
        Dim B As New MyTakeAway
        B.Name = Me.Name
        B.Text = Me.Text
        B.DAT_START = Me.DAT_START
        B.CUS_ID = Me.CUS_ID
        B.CUS_NAME = Me.CUS_NAME
        B.CUS_TEL = Me.CUS_TEL
        B.CUS_ADDR = Me.CUS_ADDR
        B.DS = Me.DS
        B.BILL_SELECTED = Me.BILL_SELECTED
        Return B
    End Function
    Private Sub Clear_Selected()
        Try
            ' Every sibling repaints to reflect the new selection; any exception, such as having
            ' no parent, is swallowed.
            Me.Parent.Controls.Cast(Of Control).ToList.ForEach(Sub(r) r.Refresh())
        Catch ex As Exception
        End Try
    End Sub
    Private _ForeColor_Seleted As Color = Color.White
    Public Property ForeColor_Seleted() As Color
        Get
            Return Me._ForeColor_Seleted
        End Get
        Set(ByVal value As Color)
            Me._ForeColor_Seleted = value
        End Set
    End Property
    Private _Selected_BackColor As Color = Drawing.Color.FromArgb(34, 43, 53)
    Public Property Selected_BackColor() As Color
        Get
            Return Me._Selected_BackColor
        End Get
        Set(ByVal value As Color)
            Me._Selected_BackColor = value
        End Set
    End Property
    Public Function NEW_LINE() As Integer
        NEW_LINE = 1
        Dim TBL As DataTable = GetTable("pos_bill_det T1", "COALESCE(MAX(T1.int_line),0) + 1 AS LINE", Nothing, New Object() {"T1.var_otlid", "=", Me.Name, "AND", "T1.int_billid", "=", BILL_SELECTED}, Nothing, Nothing)
        If TBL.Rows.Count > 0 Then NEW_LINE = ToDouble(TBL(0)(0), 0)
        Dim R1 As DataRow = DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r("int_billid") = BILL_SELECTED And r("int_line") = NEW_LINE).FirstOrDefault
        If IsNothing(R1) = False Then NEW_LINE = DS.Tables(1).Rows.Cast(Of DataRow).Where(Function(r) r("int_billid") = BILL_SELECTED).Select(Function(r) ToDouble(r("int_line"), 0)).Max + 1
    End Function
    Public Function NEW_BILL_ID() As Integer
        ' Works like NEW_LINE for bills, but the in-memory maximum is taken over every row of
        ' DS.Tables(0).
        NEW_BILL_ID = 1 : Dim TBL As DataTable = GetTable("pos_bill T1", "COALESCE(MAX(T1.int_billid),0) + 1 AS LINE", Nothing, New Object() {"T1.var_otlid", "=", Me.Name}, Nothing, Nothing)
        If TBL.Rows.Count > 0 Then NEW_BILL_ID = ToDouble(TBL(0)(0), 0)
        Dim R1 As DataRow = DS.Tables(0).Rows.Cast(Of DataRow).Where(Function(r) r("int_billid") = NEW_BILL_ID).FirstOrDefault
        If IsNothing(R1) = False Then NEW_BILL_ID = DS.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) ToDouble(r("int_billid"), 0)).Max + 1
    End Function
    Public Sub NEW_TAKE_AWAY()
        Me.Name = "NEW"
        ' The name is set to "NEW" first so the procedure is called with it; clearing the rows
        ' keeps the table schemas for new entries.
        DS = GetProcedure("POS_PRO_LOAD_MENU_OTL_DET_NEW", "P1", Me.Name)
        DS.Tables(0).Rows.Clear()
        DS.Tables(1).Rows.Clear()
    End Sub
    Private Sub CLOSE_CLICK(sender As Object, e As EventArgs)
        ' Only hides the popup; it is disposed on the next address click.
        AddressPopup.Hide()
    End Sub
    ''' <summary>
    ''' Drops a bill header row of an emptied bill from DS; the caller deletes it from pos_bill.
    ''' </summary>
    Public Sub DAT(ByVal Row As DataRow)
        DS.Tables(0).Rows.Remove(Row)
    End Sub
End Class
