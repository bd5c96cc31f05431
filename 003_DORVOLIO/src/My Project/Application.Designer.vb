Namespace My
    ''' <summary>
    ''' The start: LOGIN is the first window, and the program runs until its last window closes
    ''' (File > Logout shows LOGIN and then closes MAIN).
    ''' </summary>
    Partial Friend Class MyApplication
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterAllFormsClose
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = New Global.DORVOLIO.LOGIN
        End Sub
    End Class
End Namespace
