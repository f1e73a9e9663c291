Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports Microsoft.Win32
Imports System.Security.Cryptography

Imports Inspectors = Microsoft.Office.Interop.Outlook.Inspectors
Imports Explorers = Microsoft.Office.Interop.Outlook.Explorers

Module modCrypt

    Public Const kCrypt As String = "YOUR_CRYPT_KEY"
    Public Const LICENSE_PARAMETERS As String = "<AuthenticatedLicenseParameters>  <EncryptedLicenseParameters>    <ProductName>quasarix Outlook Plugin 5.1.0.3</ProductName>    <RSAKeyValue>      <Modulus>uVIPJyRe/jbMhzuvwZcY2qaTr/a+ondoskjg1c0jnTivWG4p74sKqPHa9vqn8V8YWXqVIN0/JCfR50oJEffM7yaJWHs5HgjXRgECwttzpIsapTQj8DsIgnpa71z9lKUmTJ4rNstU9zeG4ylJ1izK3yN2VUlrN43rdZahteEfDF0=</Modulus>      <Exponent>AQAB</Exponent>    </RSAKeyValue>    <DesignSignature>ViBC6Yw88FY2fFPa1jUrkBxJL5dhTCApIF0abY+oQCjcMag3kSYHHEpNGGo65YTxJUaBB1q5HQT+pp3BUsKHfteB2sUQXsv4tsKiAp1HTPe5Wwx2RaYpWG4+h+Wyg2KH0SB0hN50EC05jWwJBykHhnKLnZQggOXhfdrd3IjGGyI=</DesignSignature>    <RuntimeSignature>OPc8Lctg7mh925WuF1PPTCwKL41V1mXsjJpCbTFmuX8znDokAeqOwyNS6BswJz1p0Ov3XIAmpTxOB3c+eyvtRJ5VPz8chxl7761TJDEC4KK6F8A3O9B+fNgDl4qGWxJORK20GldwqGAlpZHoquImDoxcrF93FeAPkPNzwbh+GZI=</RuntimeSignature>    <KeyStrength>7</KeyStrength>  </EncryptedLicenseParameters>  <AuthenticationServerURL>http://www.licence-server.example/authenticate/AuthenticationService.asmx</AuthenticationServerURL>  <ServerRSAKeyValue>    <Modulus>r0P82kATuBBLNXjur3CUOdx1pDa2qS6+VQEYpW+6zt8heNbQw6Sd8lsfBd2SNrwIronwdxyHCVb4MFTDkQxHukwD+7lfvW4fyWLDG4V7ouupLFiN3S4RzIz/YkAzmfzgveHoaQGgYDl0Nyt4mMSahn5gDu/vF6NRDxHz9dJ6RIc=</Modulus>    <Exponent>AQAB</Exponent>  </ServerRSAKeyValue></AuthenticatedLicenseParameters>"

#Region "Simple3Des"

    ' SimpleTripleDesClass handles the encryption.
    Public NotInheritable Class Simple3Des
        ''' <summary>
        ''' Shared by EncryptData and DecryptData, so both use the Key and IV set in the
        ''' constructor; text only decrypts under the same key string it was encrypted with.
        ''' </summary>
        Private TripleDes As New TripleDESCryptoServiceProvider
        ''' <summary>
        ''' Hashes the key text with SHA-1, which gives 20 bytes, then resizes that hash to length
        ''' bytes. With the default 192-bit TripleDES key, length is 24, so four zero bytes are
        ''' appended. With the 64-bit block, length is 8, so only the first 8 bytes are kept.
        ''' </summary>
        Private Function TruncateHash( _
            ByVal key As String, _
            ByVal length As Integer) As Byte()

            Dim sha1 As New SHA1CryptoServiceProvider

            ' Hash the key 
            Dim keyBytes() As Byte = _
                System.Text.Encoding.Unicode.GetBytes(key)
            ' Encoding.Unicode is UTF-16LE, so each character contributes two bytes to the hash
            ' input.
            Dim hash() As Byte = sha1.ComputeHash(keyBytes)

            ' Truncate or pad the hash. 
            ReDim Preserve hash(length - 1)
            Return hash
        End Function
        ''' <summary>
        ''' Sizes are derived from the provider's KeySize and BlockSize in bits, divided by 8 to get
        ''' byte counts.
        ''' </summary>
        Sub New(ByVal key As String)
            ' Initialize the crypto provider.
            TripleDes.Key = TruncateHash(key, TripleDes.KeySize \ 8)
            TripleDes.IV = TruncateHash("", TripleDes.BlockSize \ 8)
        End Sub

        'function verschlüsselt den übergebenen text
        Public Function EncryptData(ByVal plaintext As String) As String

            Dim plaintextBytes() As Byte

            'test if empty
            If plaintext = "" Then
                ' An empty or Nothing string compares equal to "" in VB, so it is returned as ""
                ' without encryption. DecryptData mirrors this, so empty values round-trip.
                Return ""
            Else
                'convert unicode
                plaintextBytes = System.Text.Encoding.Unicode.GetBytes(plaintext)

                Dim ms As New System.IO.MemoryStream
                ' In write mode the ciphertext is pushed into ms as plaintext is written.
                Dim encStream As New CryptoStream(ms, _
                    TripleDes.CreateEncryptor(), _
                    System.Security.Cryptography.CryptoStreamMode.Write)
                encStream.Write(plaintextBytes, 0, _
                    plaintextBytes.Length)
                ' Pads and emits the last block. Without this call, ms would lack the final block.
                ' For example, "abc" is 6 UTF-16 bytes, which pads to one 8-byte block and gives
                ' 12 Base64 characters.
                encStream.FlushFinalBlock()

                'base64 kalkulation
                EncryptData = Convert.ToBase64String(ms.ToArray)

                Return EncryptData


            End If

        End Function

        'function entschlüsselt den übergebenen text
        Public Function DecryptData(ByVal encryptedtext As String) As String

            ' Convert.FromBase64String throws on malformed input, and nothing here catches it, so
            ' the exception reaches the caller.
            Dim encryptedBytes() As Byte

            'test if empty
            If encryptedtext = "" Then
                Return ""
            Else
                'vom base64 entschlüsseln
                encryptedBytes = _
                    Convert.FromBase64String(encryptedtext)

                Dim ms As New System.IO.MemoryStream
                Dim decStream As New CryptoStream(ms, _
                    TripleDes.CreateDecryptor(), _
                    System.Security.Cryptography.CryptoStreamMode.Write)
                decStream.Write(encryptedBytes, 0, encryptedBytes.Length)
                ' Strips the padding. Input that was not encrypted with the same key and IV
                ' usually fails here with a CryptographicException.
                decStream.FlushFinalBlock()

                'convert unicode
                DecryptData = System.Text.Encoding.Unicode.GetString(ms.ToArray)

                ' The bytes are decoded as UTF-16, matching the encoding used in EncryptData.
                Return DecryptData

            End If

        End Function


    End Class
#End Region

End Module
