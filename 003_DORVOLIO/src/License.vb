Imports System.IO

''' <summary>
''' The licence dialog: reads License.bin beside the program (the strings of H_ABOUT_US.Fields,
''' encoded with ClassMD5.Crypto) and says whether it holds a valid licence for this machine.
''' Without one it refuses: IsLicense turns False and the dialog tells why.
''' </summary>
Public Class License
    Private FilePath As String = Application.StartupPath & "\License.bin"
    Private EncryptKey As String = "ENCRYPTION_KEY_PLACEHOLDER"

    ''' <summary>True while the program runs under a valid licence; CheckValid decides it.</summary>
    Public Property IsLicense As Boolean

    ''' <summary>
    ''' Valid: every field decodes, the licence names a network address of this machine and its
    ''' expiry date has not passed.
    ''' </summary>
    Public Sub CheckValid()
        Dim Reason As String = ""
        Try
            Dim DT As New List(Of String)
            Using myRead As New BinaryReader(File.Open(FilePath, FileMode.Open, FileAccess.Read))
                While myRead.BaseStream.Position <> myRead.BaseStream.Length
                    DT.Add(myRead.ReadString)
                End While
            End Using
            Dim Values As List(Of String) = DT.Select(Function(s) ClassMD5.Crypto.Decrypt(s, EncryptKey)).ToList
            Dim MAC As String = Values(H_ABOUT_US.Fields.MACAddr).Replace("-", "").Replace(":", "").ToUpper
            Dim Expire As Date = CDate(Values(H_ABOUT_US.Fields.Expire))
            If Not Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces.Any(Function(n) n.GetPhysicalAddress.ToString = MAC) Then
                Reason = "The licence is for another machine."
            ElseIf Expire < Today Then
                Reason = "The licence expired on " & Expire.ToShortDateString & "."
            Else
                L_MSG.Text = "Licensed to " & Values(H_ABOUT_US.Fields.Holder) & " until " & Expire.ToShortDateString & "."
            End If
        Catch ex As FileNotFoundException
            Reason = "No licence file (License.bin) was found beside the program."
        Catch ex As Exception
            Reason = "The licence file (License.bin) is not valid."
        End Try
        IsLicense = (Reason = "")
        If Not IsLicense Then L_MSG.Text = Reason
    End Sub

    Private Sub License_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CustomClass.CustomModule.MyIcon(Me)
    End Sub
End Class
