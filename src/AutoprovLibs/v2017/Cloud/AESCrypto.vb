Namespace AutoprovLibs.v2017.Cloud.AESCrypto
    Public Class Encryption

        ''' <summary>AES (CBC, PKCS7) over the UTF-8 text, with the Base64 key and IV of the
        ''' appSettings AESCrypto.Key and AESCrypto.IV. The result is hex, so that it goes into a
        ''' query string as it is.</summary>
        Public Shared Function String2String(ByVal text As String) As String
            Dim settings As Specialized.NameValueCollection = System.Web.Configuration.WebConfigurationManager.AppSettings
            Using aes As Security.Cryptography.Aes = Security.Cryptography.Aes.Create()
                aes.Key = Convert.FromBase64String(settings("AESCrypto.Key"))
                aes.IV = Convert.FromBase64String(settings("AESCrypto.IV"))
                Dim data() As Byte = System.Text.Encoding.UTF8.GetBytes(text)
                Dim crypted() As Byte = aes.CreateEncryptor().TransformFinalBlock(data, 0, data.Length)
                Return BitConverter.ToString(crypted).Replace("-", "")
            End Using
        End Function

    End Class
End Namespace
