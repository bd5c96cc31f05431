Imports CustomClass.CustomModule
''' <summary>
''' What other windows use of the main window (F): the bar of open report windows TS_MAIN under
''' the menu, the left panel with the company's logo and name, and the menu plMenu. The POS sale
''' window hides all three for full screen.
''' </summary>
Partial Public Class MAIN
    Public TS_MAIN As New ToolStrip With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
    Public plLeft As New Panel With {.Dock = DockStyle.Left, .Width = 180, .BackColor = Color.White}
    Private P_LOGO As New PictureBox With {.Dock = DockStyle.Top, .Height = 140, .SizeMode = PictureBoxSizeMode.Zoom}
    Private L_COM As New Label With {.Dock = DockStyle.Top, .Height = 50, .TextAlign = ContentAlignment.MiddleCenter}

    Public ReadOnly Property plMenu As Control
        Get
            Return MS
        End Get
    End Property

    Private Sub MAIN_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        plLeft.Controls.AddRange({L_COM, P_LOGO})
        Controls.AddRange({plLeft, TS_MAIN})
        ' Docking follows the reverse order of Controls: the menu first, then the bar, then the
        ' panel, and the MDI area fills the rest.
        Controls.SetChildIndex(MS, Controls.Count - 1)
        Controls.SetChildIndex(TS_MAIN, Controls.Count - 2)
        Controls.SetChildIndex(plLeft, Controls.Count - 3)
        LOAD_COMPANY_LOGO()
    End Sub

    ''' <summary>
    ''' Shows the company's first logo (the file MT_COM saves into the image folder) and its name in
    ''' the left panel.
    ''' </summary>
    Public Sub LOAD_COMPANY_LOGO()
        Dim Com As DataTable = GetTable("dorvolio_mt_com", "COALESCE(var_name1, ''), COALESCE(var_logo1, '')", Nothing, Nothing, Nothing, Nothing)
        L_COM.Text = If(Com.Rows.Count > 0, NullOK(Com(0)(0)), "")
        Dim Logo As String = If(Com.Rows.Count > 0, NullOK(Com(0)(1)), "")
        If P_LOGO.Image IsNot Nothing Then P_LOGO.Image.Dispose()
        P_LOGO.Image = Nothing
        If Logo <> "" AndAlso FileExists(Logo) Then
            Using S As New IO.FileStream(Logo.Replace("\"c, IO.Path.DirectorySeparatorChar), IO.FileMode.Open, IO.FileAccess.Read)
                P_LOGO.Image = New Bitmap(Image.FromStream(S))
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Puts an MDI child just opened (Name and Tag as set on it, Tag telling apart several windows
    ''' of one report) on the bar; its button brings the window to the front and goes when it closes.
    ''' </summary>
    Public Sub AddToOpenWindows(ByVal Name As String, ByVal Tag As Object, ByVal Text As String)
        Dim Child As Form = MdiChildren.LastOrDefault(Function(C) C.Name = Name AndAlso Object.Equals(C.Tag, Tag))
        If Child Is Nothing Then Exit Sub
        Dim Btn As New ToolStripButton(Text) With {.Tag = Tag, .ToolTipText = Text}
        AddHandler Btn.Click, Sub() Child.Activate()
        AddHandler Child.FormClosed, Sub() TS_MAIN.Items.Remove(Btn)
        TS_MAIN.Items.Add(Btn)
    End Sub
End Class
