' Stand-in for the TSC label printers' Windows driver library TSCLIB.dll (openport, clearbuffer,
' sendcommand, barcode, windowsfont, printlabel, closeport), which 002_CustomClass's
' clsTSCPrinter wraps. No registry serves it. It builds the job as TSPL text, as the driver sends
' it to the printer, and closeport writes the job to the printer's spool file (LabelSpool.vb).

Namespace TSC

    Public NotInheritable Class TSCLIB
        Private Shared Port As String
        Private Shared ReadOnly Job As New Text.StringBuilder

        Private Sub New()
        End Sub

        ''' <summary>Starts a job for the printer of that name.</summary>
        Public Shared Sub openport(ByVal printerName As String)
            Port = printerName
            Job.Clear()
        End Sub

        Public Shared Sub clearbuffer()
            sendcommand("CLS")
        End Sub

        ''' <summary>A raw TSPL command line.</summary>
        Public Shared Sub sendcommand(ByVal command As String)
            If Port Is Nothing Then Throw New InvalidOperationException("The printer port is not open.")
            Job.Append(command).Append(vbCrLf)
        End Sub

        Public Shared Sub barcode(ByVal x As String, ByVal y As String, ByVal type As String, ByVal height As String, ByVal readable As String,
                                  ByVal rotation As String, ByVal narrow As String, ByVal wide As String, ByVal code As String)
            sendcommand(String.Format("BARCODE {0},{1},""{2}"",{3},{4},{5},{6},{7},{8}", x, y, type, height, readable, rotation, narrow, wide, TsplString(code)))
        End Sub

        ''' <summary>Text in a Windows font. The driver draws it into the label; the job records it as
        ''' a TEXT line naming the face and its height in dots.</summary>
        Public Shared Sub windowsfont(ByVal x As Integer, ByVal y As Integer, ByVal fontHeight As Integer, ByVal rotation As Integer,
                                      ByVal fontStyle As Integer, ByVal fontUnderline As Integer, ByVal faceName As String, ByVal content As String)
            sendcommand(String.Format("TEXT {0},{1},{2},{3},{4},{4},{5}", x, y, TsplString(faceName), rotation, fontHeight, TsplString(content)))
        End Sub

        Public Shared Sub printlabel(ByVal sets As String, ByVal copies As String)
            sendcommand("PRINT " & sets & "," & copies)
        End Sub

        ''' <summary>Ends the job: its text goes to the printer's spool file. Nothing when no port is open.</summary>
        Public Shared Sub closeport()
            If Port Is Nothing Then Return
            If Job.Length > 0 Then WriteJob(Port, Job.ToString())
            Port = Nothing
            Job.Clear()
        End Sub

        ''' <summary>A TSPL quoted string; a quote inside is written \["].</summary>
        Private Shared Function TsplString(ByVal text As String) As String
            Return """" & If(text, "").Replace("""", "\[""]") & """"
        End Function
    End Class

End Namespace
