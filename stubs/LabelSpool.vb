' Shared by the label-printer driver stand-ins (TscLib.vb, Honeywell.vb): there is no label
' printer here, so a print job is appended to a text file per printer, in a folder beside the
' program: Printer\<printer name>.txt.

Friend Module LabelSpool
    ''' <summary>Appends one job's text to the printer's file; returns the file's path.</summary>
    Friend Function WriteJob(ByVal printerName As String, ByVal job As String) As String
        Dim name As String = String.Concat(If(printerName, "").Select(Function(c) If(IO.Path.GetInvalidFileNameChars().Contains(c), "_"c, c)))
        Dim folder As String = IO.Path.Combine(Application.StartupPath, "Printer")
        IO.Directory.CreateDirectory(folder)
        Dim file As String = IO.Path.Combine(folder, If(name.Trim = "", "Printer", name) & ".txt")
        IO.File.AppendAllText(file, job, Text.Encoding.UTF8)
        Return file
    End Function
End Module
