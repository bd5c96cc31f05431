' Fills an about dialog's labels from three sources: a version line from a text file, licence
' details from a binary file of length-prefixed strings, and package names from a database table.
' Checking runs on load and again after the licence dialog closes, so the labels show any licence
' change. Errors from the version and package sources are swallowed, leaving those labels
' unchanged.
Imports System.IO

Public Class H_ABOUT_US
    Private FilePath As String = Application.StartupPath & "\License.bin"
    Private DT As New List(Of String)
    Private EncryptKey As String = "ENCRYPTION_KEY_PLACEHOLDER"

    ''' <summary>
    ''' Indexes into DT, matching the order in which the strings are stored in License.bin.
    ''' </summary>
    Friend Enum Fields
        RandKey = 0
        ORandKey = 1
        MACAddr = 2
        Holder = 3
        Serial = 4
        Expire = 5
        ExpireKey = 6
    End Enum

    Public Sub New()
        InitializeComponent()
        CustomClass.CustomModule.MyIcon(Me)
    End Sub

    Sub Checking()
        Try
            If System.IO.File.Exists(Application.StartupPath + "\\amev.bin") Then
                Dim myText As String() = System.IO.File.ReadAllLines(Application.StartupPath + "\\amev.bin")
                Dim dorvolio As New CustomClass.DORVOLIOSecurity
                L_Version.Text = "Version : " + dorvolio.MyDec(myText(0).ToString)
            End If
        Catch ex As Exception

        End Try
        lblHolder.Text = "" : lblSerialName.Text = "" : lblExpiryDate.Text = ""
        If System.IO.File.Exists(FilePath) Then
            Dim dorvolio As New CustomClass.DORVOLIOSecurity
            ' Cleared so that a second Checking call replaces the earlier entries instead of
            ' appending to them.
            DT.Clear()
            Using myRead As New BinaryReader(File.Open(FilePath, FileMode.Open))
                While myRead.BaseStream.Position <> myRead.BaseStream.Length
                    DT.Add(myRead.ReadString)
                End While
            End Using
            ' Fewer than seven entries throws in the Try, so labels not yet reached stay blank.
            If DT.Count > 0 Then
                Try
                    lblHolder.Text = GetDecrypt(DT(Fields.Holder))
                    ' The serial label joins the decrypted serial and expire key with " - ".
                    lblSerialName.Text = GetDecrypt(DT(Fields.Serial)) & " - " & GetDecrypt(DT(Fields.ExpireKey))
                    lblExpiryDate.Text = GetDecrypt(DT(Fields.Expire))
                Catch ex As Exception
                End Try
            End If
        End If

        Try
            Dim packageTable As DataTable = CustomClass.CustomModule.GetTable("dorvolio_package", "pk_id,pk_name", Nothing, Nothing, Nothing, Nothing)
            If packageTable.Rows.Count > 0 Then
                Dim dorvolio As New CustomClass.DORVOLIOSecurity
                ' Cleared before the appends below, so a rerun does not duplicate the package
                ' names.
                lblPackages.Text = ""

                packageTable.Rows.Cast(Of DataRow).ToList.ForEach(Sub(r)
                                                                      ' BeginInvoke queues each append on the form's
                                                                      ' thread, so the list is built in row order after
                                                                      ' Checking returns.
                                                                      Me.BeginInvoke(Sub() lblPackages.Text += dorvolio.MyDec(r!pk_name.ToString) & vbNewLine)
                                                                  End Sub)
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub ABOUT_US_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Checking()
    End Sub
    Private Function GetDecrypt(ByVal Input) As String
        ' Empty or DBNull input gives an empty string without decrypting; any other input is
        ' decrypted with EncryptKey.
        If DBNullStr(Input) = "" Then
            Return ""
        Else
            Return ClassMD5.Crypto.Decrypt(Input, EncryptKey)
        End If
    End Function
    Private Function DBNullStr(ByVal Input) As String
        If IsDBNull(Input) Then
            Return ""
        Else
            Return Input
        End If
    End Function

    Private Sub btnLicense_Click(sender As Object, e As EventArgs) Handles btnLicense.Click_Menu
        With New License
            .StartPosition = FormStartPosition.Manual
            .IsLicense = True
            ' Validation runs before the dialog opens; Checking afterwards reloads the labels from
            ' the possibly changed file.
            .CheckValid()
            .ShowDialog()
            Checking()
        End With
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click_Menu
        Me.Close()
    End Sub

    Private Sub ABOUT_US_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' Subtracting one places the right and bottom edges on the form's last pixel column and
        ' row.
        e.Graphics.DrawRectangle(Pens.Black, 0, 0, Me.Width - 1, Me.Height - 1)
    End Sub
End Class
