' Encrypts and decrypts strings with Windows DPAPI in current-user scope, passing the fixed byte
' array as additional entropy. Decryption therefore needs the same Windows user and the same
' array.
Imports System.Security.Cryptography
Imports System.Text

Public Class XLProtectedPassord


    Private ReadOnly Zus() As Byte = {&H1, &H2, &H3, &H4, &H5, &H6, &H7, &H8, &H9, &HA} ' Random zahlen für die Sicherheit


    ' https://msdn.microsoft.com/de-de/library/system.security.cryptography.protecteddata(v=vs.110).aspx

    Public Function Verschlüsseln(ByVal data As String) As Byte()
        Try
            ' Text becomes bytes through the system default code page, and Entschlüsseln uses the
            ' same encoding. Any failure here returns Nothing.
            Return Security.Cryptography.ProtectedData.Protect(Text.Encoding.Default.GetBytes(data), Zus, Security.Cryptography.DataProtectionScope.CurrentUser)
        Catch e As Exception
            Return Nothing
        End Try
    End Function


    Public Function Entschlüsseln(ByVal data As Byte()) As String
        Try
            Dim unprot = Security.Cryptography.ProtectedData.Unprotect(data, Zus, Security.Cryptography.DataProtectionScope.CurrentUser)
            Return Text.Encoding.Default.GetString(unprot)
        Catch e As CryptographicException
            MsgBox(e.Message, MsgBoxStyle.Critical)
            Return String.Empty
        End Try
    End Function

End Class
