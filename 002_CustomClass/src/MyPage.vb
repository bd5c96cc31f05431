''' <summary>
''' A pagination bar that puts previous and next image buttons on either side of an inner table
''' holding one PictureBox per page. Setting PAGE_COUNT or PAGE_WIDTH rebuilds everything and marks
''' page one. The current page is known only by which PictureBox shows bitmap B2, while the rest
''' show B1. SELETED_PAGE and the arrow handler both search for that reference. Page clicks, arrows
''' and P_Performclick all go through P_CLICK, which moves the marker and raises Click_Page with the
''' 1-based page and the column count minus two spacers. Arrows stop at either end, and pick page
''' one if nothing is marked.
''' </summary>
Public Class MyPage
    Inherits TableLayoutPanel
    Public B1 As Bitmap
    Public B2 As Bitmap
    Public TBL As MyTableLayoutPanel
    Public P_NEXT As PictureBox
    Public P_PRE As PictureBox

    Event Click_Page(Page As Integer, Max As Integer)

#Region "PROPERTY"
    Private _PAGE_COUNT As Integer
    Property PAGE_COUNT As Integer
        Get
            Return _PAGE_COUNT
        End Get
        Set(value As Integer)
            _PAGE_COUNT = value
            GeneratePage()
        End Set
    End Property

    Dim _PAGE_WIDTH As Integer = 30
    Property PAGE_WIDTH As Integer
        Get
            Return _PAGE_WIDTH
        End Get
        Set(value As Integer)
            _PAGE_WIDTH = value
            GeneratePage()
        End Set
    End Property
#End Region


    Sub New()
        DoubleBuffered = True

        P_NEXT = New PictureBox
        P_NEXT.Dock = DockStyle.Fill
        P_NEXT.Margin = New Padding(0, 0, 0, 0)
        P_NEXT.SizeMode = PictureBoxSizeMode.Zoom
        P_NEXT.Cursor = Cursors.Hand

        P_PRE = New PictureBox
        P_PRE.Dock = DockStyle.Fill
        P_PRE.Margin = New Padding(0, 0, 0, 0)
        P_PRE.SizeMode = PictureBoxSizeMode.Zoom
        P_PRE.Cursor = Cursors.Hand

        AddHandler P_NEXT.MouseEnter, AddressOf P_ENTER
        AddHandler P_PRE.MouseEnter, AddressOf P_ENTER

        AddHandler P_NEXT.MouseLeave, AddressOf P_LEAVE
        AddHandler P_PRE.MouseLeave, AddressOf P_LEAVE

        AddHandler P_NEXT.Click, AddressOf PAGE_CLICK
        AddHandler P_PRE.Click, AddressOf PAGE_CLICK

        If Not DesignMode Then
            B1 = CustomModule.SafeImageFromFile(Application.StartupPath() & "\File\IMG\SYS_MENU\PAGINATION2.PNG")
            B2 = CustomModule.SafeImageFromFile(Application.StartupPath() & "\File\IMG\SYS_MENU\PAGINATION1.PNG")
            P_NEXT.ImageLocation = Application.StartupPath() & "\File\IMG\SYS_MENU\POS_NEXT.PNG"
            P_PRE.ImageLocation = Application.StartupPath() & "\File\IMG\SYS_MENU\POS_PRE.PNG"
        End If
    End Sub

    Sub GeneratePage()
        AutoScroll = False
        CellBorderStyle = TableLayoutPanelCellBorderStyle.None
        RowCount = 1
        RowStyles.Clear()
        RowStyles.Add(New RowStyle(SizeType.Percent, 100))

        Me.ColumnCount = 3
        ColumnStyles.Clear()
        ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, Me.Height * 2))
        ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, Me.Height * 2))
        If TBL IsNot Nothing Then TBL.Dispose()
        Controls.Clear()
        TBL = New MyTableLayoutPanel
        TBL.Dock = DockStyle.Fill
        TBL.AutoScroll = False
        TBL.CellBorderStyle = TableLayoutPanelCellBorderStyle.None
        TBL.Margin = New Padding(0)
        Controls.Add(P_PRE, 0, 0)
        Controls.Add(P_NEXT, 2, 0)
        Controls.Add(TBL, 1, 0)

        TBL.RowCount = 1
        TBL.RowStyles.Clear()
        TBL.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        TBL.ColumnCount = 1
        TBL.ColumnStyles.Clear()
        TBL.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        TBL.Controls.Clear()


        For i = 1 To _PAGE_COUNT
            TBL.ColumnCount += 1
            TBL.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, _PAGE_WIDTH))
            Dim pic As New PictureBox
            pic.Dock = DockStyle.Fill
            pic.Cursor = Cursors.Hand
            pic.Image = B1
            pic.SizeMode = PictureBoxSizeMode.Zoom
            pic.Tag = i
            pic.Margin = New Padding(0, 0, 0, 0)
            pic.Padding = New Padding(0)
            pic.BorderStyle = BorderStyle.None
            AddHandler pic.Click, AddressOf P_CLICK
            TBL.Controls.Add(pic, TBL.ColumnCount - 1, 0)

        Next
        TBL.ColumnCount += 1
        TBL.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))

        If TBL.Controls.Count > 0 Then
            Dim pic As PictureBox = TBL.Controls(0)
            pic.Image = B2
            TBL.Controls.Cast(Of PictureBox)().Where(Function(i) i IsNot pic).ToList.ForEach(Sub(r) r.Image = B1)
        End If
    End Sub

    Private Function GET_IMG() As Bitmap
        Dim BUFFER As New Bitmap(_PAGE_WIDTH, _PAGE_WIDTH)
        Dim GR As Graphics = Graphics.FromImage(BUFFER)
        GR.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
        GR.FillEllipse(New System.Drawing.SolidBrush(Color.Blue), New Rectangle(0, 0, _PAGE_WIDTH, _PAGE_WIDTH))
        Return BUFFER
    End Function

    Private Sub P_CLICK(sender As Object, e As EventArgs)
        Dim P As PictureBox = sender
        P.Image = B2
        TBL.Controls.Cast(Of PictureBox)().Where(Function(i) i IsNot P).ToList.ForEach(Sub(r) r.Image = B1)
        RaiseEvent Click_Page(TBL.Controls.IndexOf(P) + 1, TBL.ColumnCount - 2)
    End Sub

    Sub P_Performclick(sender As Object)
        P_CLICK(sender, Nothing)
    End Sub

    Private Sub P_ENTER(sender As Object, e As EventArgs)
        If sender Is P_NEXT Then
            P_NEXT.ImageLocation = Application.StartupPath() & "\File\IMG\SYS_MENU\POS_NEXT1.PNG"
        ElseIf sender Is P_PRE Then
            P_PRE.ImageLocation = Application.StartupPath() & "\File\IMG\SYS_MENU\POS_PRE1.PNG"
        End If
    End Sub
    Private Sub P_LEAVE(sender As Object, e As EventArgs)
        If sender Is P_NEXT Then
            P_NEXT.ImageLocation = Application.StartupPath() & "\File\IMG\SYS_MENU\POS_NEXT.PNG"
        ElseIf sender Is P_PRE Then
            P_PRE.ImageLocation = Application.StartupPath() & "\File\IMG\SYS_MENU\POS_PRE.PNG"
        End If
    End Sub

    Function SELETED_PAGE() As Integer
        Dim P As PictureBox = TBL.Controls.Cast(Of PictureBox)().Where(Function(s) s.Image Is B2).FirstOrDefault
        If Not IsNothing(P) Then

            Return TBL.Controls.IndexOf(P) + 1
        Else
            Return 1
        End If
    End Function

    Private Sub PAGE_CLICK(sender As Object, e As EventArgs)
        Dim P As PictureBox = TBL.Controls.Cast(Of PictureBox)().Where(Function(s) s.Image Is B2).FirstOrDefault
        If Not IsNothing(P) Then
            If sender Is P_NEXT Then
                If TBL.Controls.IndexOf(P) < TBL.Controls.Count - 1 Then
                    P_CLICK(TBL.Controls(TBL.Controls.IndexOf(P) + 1), e)
                End If
            ElseIf sender Is P_PRE Then
                If TBL.Controls.IndexOf(P) > 0 Then
                    P_CLICK(TBL.Controls(TBL.Controls.IndexOf(P) - 1), e)
                End If
            End If
        Else
            If TBL.Controls.Count > 0 Then
                P = TBL.Controls(0)
                P_CLICK(P, e)
            End If
        End If
    End Sub
End Class
