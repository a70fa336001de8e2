Namespace Passwordstate

    Public Class Crypto

        ' Each pair of hex digits is one character of the text, XOR-ed with the key's character at the same place
        Public Shared Function XORDecryption(ByVal Key As String, ByVal Text As String) As String
            Dim Result As New System.Text.StringBuilder()
            For i As Integer = 0 To Text.Length \ 2 - 1
                Result.Append(ChrW(Convert.ToInt32(Text.Substring(i * 2, 2), 16) Xor AscW(Key(i Mod Key.Length))))
            Next
            Return Result.ToString()
        End Function

    End Class

End Namespace
