Imports CustomClass

Public Class SYS_HOME

    Private IS_LOAD As Boolean = False

    Public Sub SYS_HOME_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.ControlBox = False
        MyIcon(Me)
        ' The tiles under the headings: the windows the menu does not open (full names in the program).
        AddTiles(0, 1, "MT.MT_EXC_RAT_LIS|Exchange Rates")
        AddTiles(1, 1, "MT.MT_CUS_ZONE|Customer Zones", "MT.MT_ITE_MAIN|Item Main", "MT.MT_ITE_BAR|Barcode Labels", "POS.POS_CARD_TYPE|Card Types")
        AddTiles(0, 3, "Lib1.AP_PR|Purchase Request", "Lib4.CB_CAR|Cash Advance", "Lib2.AR_PY_SD_PAY|Due Instalments", "POS.POS_SALE_RES|POS Sale", "POS.POS_CARD_TRAN|Card Transactions")
        IS_LOAD = True
    End Sub

    ''' <summary>Puts a MyHome tile (no picture) per "Form|Text" into the cell Column, Row of TBL.</summary>
    Private Sub AddTiles(Column As Integer, Row As Integer, ParamArray Tiles As String())
        Dim Area As New FlowLayoutPanel With {.Dock = DockStyle.Fill}
        For Each T As String In Tiles
            Dim Tile As New MyHome With {.Tag = T.Split("|"c)(0), .Text = T.Split("|"c)(1)}
            AddHandler Tile.Click, AddressOf Tile_Click
            Area.Controls.Add(Tile)
        Next
        TBL.Controls.Add(Area, Column, Row)
    End Sub

    ''' <summary>Brings the tile's form to the front as a window of F, made by its name when not open.</summary>
    Private Sub Tile_Click(sender As Object, e As EventArgs)
        Dim Name As String = sender.Tag.Split("."c)(1)
        Dim Frm As Form = If(GetChild(Name, Name), CreateObject(sender.Tag))
        Frm.MdiParent = F
        Frm.Show()
        Frm.BringToFront()
    End Sub

    Private Sub SYS_HOME_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Try
            ' Reads as (not maximized) And IS_LOAD, so size changes raised before Load never force
            ' maximize.
            If Not WindowState = FormWindowState.Maximized And IS_LOAD Then
                If Not IsDisposed Then
                    WindowState = FormWindowState.Maximized
                    ' Stays behind other forms after each re-maximize.
                    SendToBack()
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

End Class
