''' <summary>
''' The message boxes of the part. The imports and exports run on a worker thread and show their
''' messages from it; the box is shown on the thread of the program's windows instead, modal to
''' them, and its answer handed back.
''' </summary>
Friend Module ImportExportModule
    Friend Function MsgBox(Prompt As Object, Optional Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional Title As Object = Nothing) As MsgBoxResult
        Dim Owner As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault
        If Owner IsNot Nothing AndAlso Owner.InvokeRequired Then Return Owner.Invoke(New Func(Of MsgBoxResult)(Function() MsgBox(Prompt, Buttons, Title)))
        Return Interaction.MsgBox(Prompt, Buttons, Title)
    End Function
End Module
