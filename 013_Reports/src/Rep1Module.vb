''' <summary>
''' How the report selector prints a report that is set to go to Excel (SYS_IE.RPT_TYPE). SYS_IE
''' reads 0 as the summary layouts, whose data procedures end in "_M1", "_M2" ...
''' </summary>
Public Enum RPT_OPTION
    EXCELPRINT = 0
End Enum

''' <summary>
''' Helpers the report forms share.
''' </summary>
Public Module Rep1Module
    Private ReadOnly KhmerOnes() As String = {"", "មួយ", "ពីរ", "បី", "បួន", "ប្រាំ", "ប្រាំមួយ", "ប្រាំពីរ", "ប្រាំបី", "ប្រាំបួន"}
    Private ReadOnly KhmerTens() As String = {"", "ដប់", "ម្ភៃ", "សាមសិប", "សែសិប", "ហាសិប", "ហុកសិប", "ចិតសិប", "ប៉ែតសិប", "កៅសិប"}
    Private ReadOnly KhmerUnits() As String = {"លាន", "សែន", "ម៉ឺន", "ពាន់", "រយ"}
    Private ReadOnly KhmerSizes() As Long = {1000000, 100000, 10000, 1000, 100}

    ''' <summary>
    ''' The whole part of an amount in Khmer words, as printed before "ដុល្លារគត់" (dollars only):
    ''' 1,250 gives "មួយពាន់ពីររយហាសិប". Millions are counted in words too (15,000,000 gives
    ''' "ដប់ប្រាំលាន").
    ''' </summary>
    Public Function ToKhmerWord(ByVal Amount As Double) As String
        Dim N As Long = CLng(Math.Floor(Math.Abs(Amount)))
        If N = 0 Then Return "សូន្យ"
        Dim S As String = ""
        For i As Integer = 0 To KhmerSizes.Length - 1
            If N >= KhmerSizes(i) Then
                S &= If(i = 0, ToKhmerWord(N \ KhmerSizes(i)), KhmerOnes(CInt(N \ KhmerSizes(i)))) & KhmerUnits(i)
                N = N Mod KhmerSizes(i)
            End If
        Next
        Return S & KhmerTens(CInt(N \ 10)) & KhmerOnes(CInt(N Mod 10))
    End Function
End Module
