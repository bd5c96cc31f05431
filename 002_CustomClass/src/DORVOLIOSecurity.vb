''' <summary>
''' Reversible coding of stored text (passwords, card PINs, the server MAC, licence values). Each
''' character becomes one token, the hex of (code * 3 + 7) followed by a check letter G..Z (the sum
''' of the hex digits Mod 20), and the tokens are joined by ";". For example "A" (65) gives 202,
''' hex CA, digits 12 + 10 = 22, check "I", so MyEnc("A") = "CAI". This is an encoding, not a
''' cipher.
''' </summary>
Public Class DORVOLIOSecurity
    Public Function MyEnc(ByVal Value As String) As String
        Return String.Join(";", (If(Value, "")).Select(Function(c) TOKEN(AscW(c))))
    End Function

    ''' <summary>
    ''' Inverse of MyEnc. Nothing, DBNull and "" give "". Text that is not MyEnc output throws a
    ''' FormatException, so callers that decode stored values inside Try refuse them.
    ''' </summary>
    Public Function MyDec(ByVal Value As Object) As String
        Dim S As String = Convert.ToString(Value)
        If S = "" Then Return ""
        Return String.Concat(S.Split(";"c).Select(Function(t)
                                                      Dim C As Integer = If(t.Length < 2, -1, GetRecord(t.Substring(0, t.Length - 1)))
                                                      If C < 0 OrElse TOKEN(C) <> t Then Throw New FormatException("The value is not an encoded text.")
                                                      Return ChrW(C)
                                                  End Function))
    End Function

    ''' <summary>
    ''' The character code of one token without its check letter, as the card export reads a PIN
    ''' (Chr(GetRecord(token minus its last character)) for each ";"-separated token).
    ''' </summary>
    Public Function GetRecord(ByVal Token As String) As Integer
        Dim N As Integer = Convert.ToInt32(Token, 16)
        If N < 7 Or (N - 7) Mod 3 <> 0 Or (N - 7) \ 3 > &HFFFF Then Throw New FormatException("The value is not an encoded text.")
        Return (N - 7) \ 3
    End Function

    Private Function TOKEN(ByVal Code As Integer) As String
        Dim H As String = Hex(Code * 3 + 7)
        Return H & ChrW(AscW("G"c) + H.Sum(Function(d) Convert.ToInt32(d.ToString, 16)) Mod 20)
    End Function
End Class
