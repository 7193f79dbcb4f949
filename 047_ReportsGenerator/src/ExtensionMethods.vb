Imports System.Runtime.CompilerServices

Module ExtensionMethods
    ''' <summary>The stored (encrypted) text in plain; empty text stays empty.</summary>
    <Extension()>
    Public Function Decrypt(ByVal inString As String) As String
        If String.IsNullOrEmpty(inString) Then Return String.Empty
        Using cipher As New otCryptoProvider.otCipher
            Return otCryptoProvider.otCipher.DecryptString(inString)
        End Using
    End Function
End Module
