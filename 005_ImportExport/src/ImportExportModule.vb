''' <summary>
''' The message boxes of the part. The imports and exports run on a worker thread and show their
''' messages from it; the box is shown on the thread of the program's windows instead, modal to
''' them, and its answer handed back.
''' </summary>
Friend Module ImportExportModule
    Friend Function MsgBox(Prompt As Object, Optional Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional Title As Object = Nothing) As MsgBoxResult
        Dim Owner As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault
        If Owner IsNot Nothing AndAlso Owner.InvokeRequired Then Return Owner.Invoke(New Func(Of MsgBoxResult)(Function() MsgBox(Prompt, Buttons, Title)))
        Dim Filter As New IgnoreKeyFilter
        Application.AddMessageFilter(Filter)
        Try
            Return Interaction.MsgBox(Prompt, Buttons, Title)
        Finally
            Application.RemoveMessageFilter(Filter)
        End Try
    End Function

    ''' <summary>
    ''' Drops the I typed while a box is open: Mono's box takes it for its Ignore button, fails on a
    ''' box without one, and the failure ends the program.
    ''' </summary>
    Private Class IgnoreKeyFilter
        Implements IMessageFilter
        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            Return m.Msg = &H102 AndAlso "Ii".Contains(ChrW(m.WParam.ToInt32))
        End Function
    End Class
End Module
