' Stand-in for ClassMD5 (Crypto.Decrypt), the library the About box (003_DORVOLIO H_ABOUT_US)
' decodes the fields of License.bin with. No registry serves it. The licence file's encoding is
' the licence's own and no key is made here, so it decodes nothing: every Decrypt fails as a
' decrypt with a wrong key does, and the About box's own error handling shows no licence.

Namespace ClassMD5

    Public NotInheritable Class Crypto
        Private Sub New()
        End Sub

        Public Shared Function Decrypt(ByVal input As String, ByVal key As String) As String
            Throw New Security.Cryptography.CryptographicException("The licence cannot be decoded here.")
        End Function
    End Class

End Namespace
