Public NotInheritable Class Simple3Des
    Private Shared TripleDes As New System.Security.Cryptography.TripleDESCryptoServiceProvider
    ' La clave se fija una vez, la misma en cada ejecución, para leer el CFG.xml de una ejecución anterior.
    Private Shared ReadOnly _Ini As New Simple3Des("Dalrenix")


    Private Shared Function TruncateHash( _
    ByVal key As String, ByVal length As Integer) As Byte()
        Dim Sha1 As New System.Security.Cryptography.SHA1CryptoServiceProvider

        ' Hash the key.
        Dim KeyBytes() As Byte = _
            System.Text.Encoding.Unicode.GetBytes(key)
        Dim Hash() As Byte = Sha1.ComputeHash(KeyBytes)

        ' Truncate or pad the hash.
        ReDim Preserve Hash(length - 1)
        Return Hash
    End Function


    Sub New(ByVal key As String)
        ' Initialize the crypto provider.
        TripleDes.Key = TruncateHash(key, TripleDes.KeySize \ 8)
        TripleDes.IV = TruncateHash("", TripleDes.BlockSize \ 8)
    End Sub

    Public Shared Function EncryptData(ByVal plaintext As String) As String
        ' Convert the plaintext string to a byte array. 
        Dim plaintextBytes() As Byte = _
            System.Text.Encoding.Unicode.GetBytes(plaintext)

        ' Create the stream.
        Dim ms As New System.IO.MemoryStream
        ' Encrypt
        Dim encStream As New System.Security.Cryptography.CryptoStream(ms, _
            TripleDes.CreateEncryptor(), _
            System.Security.Cryptography.CryptoStreamMode.Write)
        ' Write the encrypted data to the stream.
        encStream.Write(plaintextBytes, 0, plaintextBytes.Length)
        encStream.FlushFinalBlock()

        ' Convert the encrypted stream to a printable string.
        Return System.Convert.ToBase64String(ms.ToArray)
    End Function

    Public Shared Function DecryptData(ByVal encryptedtext As String) As String
        If String.IsNullOrEmpty(encryptedtext) = True Then
            Return ""
        End If
        ' Convert the encrypted text string to a byte array.
        Dim encryptedBytes() As Byte = _
            System.Convert.FromBase64String(encryptedtext)

        ' Create the stream.
        Dim ms As New System.IO.MemoryStream
        ' Decrypt
        Dim decStream As New System.Security.Cryptography.CryptoStream(ms, _
           TripleDes.CreateDecryptor(), _
           System.Security.Cryptography.CryptoStreamMode.Write)
        ' Write the decrypted data to the stream.
        decStream.Write(encryptedBytes, 0, encryptedBytes.Length)
        decStream.FlushFinalBlock()

        ' Convert the plaintext stream to a string.
        Return System.Text.Encoding.Unicode.GetString(ms.ToArray)
    End Function

End Class
