''' <summary>
''' Reverses the encryption of a stored setting: Base64 text of bytes protected with the machine's
''' own data protection key (machine scope), so no key is kept in code or in settings. Only the
''' same machine can decrypt.
''' </summary>
Public NotInheritable Class Cryptography
    Private Sub New()
    End Sub

    Public Shared Function Decrypt(ByVal aText As String) As String
        Dim l_Bytes As Byte() = System.Security.Cryptography.ProtectedData.Unprotect(Convert.FromBase64String(aText), _
            Nothing, System.Security.Cryptography.DataProtectionScope.LocalMachine)
        Return System.Text.Encoding.UTF8.GetString(l_Bytes)
    End Function
End Class
