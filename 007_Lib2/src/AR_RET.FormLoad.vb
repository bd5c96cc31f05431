' Runs one setup step on the form's Load event, passing the form itself to MyIcon.
Imports System.Data.SqlClient
Imports CustomClass.CustomModule
Partial Public Class AR_RET
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------------
#Region "Event"
    Public Sub AR_RET_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' WinForms raises Load before the form is first shown, so this runs before the user sees
        ' the form.
        MyIcon(Me)
    End Sub
#End Region

End Class
