''' <summary>
''' The TSC label printer, through its driver library (TSC.TSCLIB). A job runs openport_,
''' clearbuffer_, the drawing commands, printlabel_ and closeport_; closeport_ ends the job.
''' </summary>
Public Class clsTSCPrinter
    Public Sub openport_(ByVal printerName As String)
        TSC.TSCLIB.openport(printerName)
    End Sub

    Public Sub clearbuffer_()
        TSC.TSCLIB.clearbuffer()
    End Sub

    Public Sub sendcommand_(ByVal command As String)
        TSC.TSCLIB.sendcommand(command)
    End Sub

    Public Sub barcode_(ByVal x As String, ByVal y As String, ByVal type As String, ByVal height As String, ByVal readable As String, ByVal rotation As String, ByVal narrow As String, ByVal wide As String, ByVal code As String)
        TSC.TSCLIB.barcode(x, y, type, height, readable, rotation, narrow, wide, code)
    End Sub

    Public Sub windowsfont_(ByVal x As Integer, ByVal y As Integer, ByVal fontHeight As Integer, ByVal rotation As Integer, ByVal fontStyle As Integer, ByVal underline As Integer, ByVal faceName As String, ByVal content As String)
        TSC.TSCLIB.windowsfont(x, y, fontHeight, rotation, fontStyle, underline, faceName, content)
    End Sub

    Public Sub printlabel_(ByVal sets As String, ByVal copies As String)
        TSC.TSCLIB.printlabel(sets, copies)
    End Sub

    Public Sub closeport_()
        TSC.TSCLIB.closeport()
    End Sub
End Class
