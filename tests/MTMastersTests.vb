Imports System.IO
Imports System.Reflection

''' <summary>
''' The helpers of the master forms: the customer picture copy, the main item's option labels and
''' its type tree.
''' </summary>
Public Class MTMastersTests

    <Fact>
    Public Sub FileMover_Copies_The_Staged_Picture_Under_The_Customer_Code_With_A_Thumbnail()
        Dim Root As String = Path.Combine(Path.GetTempPath(), "mtmasters" & Guid.NewGuid.ToString("N"))
        Dim Staged As String = Path.Combine(Root, "1.png"), Target As String = Path.Combine(Root, "MT_CUS")
        Directory.CreateDirectory(Path.Combine(Target, "thumb"))
        Using Bm As New Bitmap(200, 100)
            Bm.Save(Staged, Imaging.ImageFormat.Png)
        End Using
        Try
            Dim Mover As New MT.SaveInfo.FileMover With {.Info = New MT.SaveInfo With {.ProID = "C0001", .Image_Dir = Target}, .Con_Dir = Root}
            Mover.File_Move(Staged)
            Mover.File_Thumb(Staged)
            Assert.True(File.Exists(Path.Combine(Target, "C0001.png")))
            Using Thumb As New Bitmap(Path.Combine(Target, "thumb", "C0001.png"))
                Assert.Equal(New Size(75, 75), Thumb.Size)
            End Using
        Finally
            Directory.Delete(Root, True)
        End Try
    End Sub

    <Fact>
    Public Sub MyLable_Closed_By_Its_Mark_Leaves_The_Panel_And_Raises_MyLabelClosed()
        Using Panel As New FlowLayoutPanel
            Dim Label As New MT.MyLable With {.Text = "Red", .Tag = 3, .MyKey = 1}
            Panel.Controls.Add(Label)
            Dim Closed As Integer = 0
            AddHandler Label.MyLabelClosed, Sub() Closed += 1
            GetType(Control).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Label, {New MouseEventArgs(MouseButtons.Left, 1, Label.Width - 4, 5, 0)})
            Assert.Equal(1, Closed)
            Assert.Empty(Panel.Controls)
        End Using
    End Sub

    <Fact>
    Public Sub TreeBuilder_Makes_Check_Box_Nodes_Named_By_Id_And_Tagged_With_The_Name()
        Using Tree As New TreeView
            Dim Builder As New MT.MT_ITE_MAIN.TreeBuilder
            Tree.Nodes.Add(Builder.BuildNode(1, 2, "Red", Tree))
            Tree.Nodes.Add(Builder.BuildNode(2, 3, "Blue", Tree))
            Assert.True(Tree.CheckBoxes)
            Assert.Equal("Blue", Tree.Nodes("3").Text)
            Assert.Equal("Red", Tree.Nodes("2").Tag)
        End Using
    End Sub
End Class
