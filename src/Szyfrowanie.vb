Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

''' <summary>
''' Encrypts a string to Base64 text and back with Rijndael in CBC mode, using a key that
''' PasswordDeriveBytes derives on every call from the pass phrase, salt, hash name and iteration
''' count fields. Encrypt and Decrypt rebuild the key and IV from the same shared fields, so text
''' decrypts only while all those fields match the ones used to encrypt it. Klucz can replace the
''' pass phrase, and any change must happen before both calls to keep them matching.
''' </summary>
Public Class Szyfrowanie


    Private passPhrase As String = "YOUR_PASSPHRASE" ' can be any string
    Private saltValue As String = "YOUR_SALT_VALUE" ' can be any string
    Private hashAlgorithm As String = "SHA1"
    Private passwordIterations As Integer = 2 ' can be any number
    Private initVector As String = "@1B2c3D4e5F6g7H8" ' must be 16 bytes
    Private keySize As Integer = 256 ' can be 192 or 128

    Friend WriteOnly Property Klucz() As String
        Set(ByVal value As String)
            ' An empty value is ignored and the previous pass phrase stays in effect, while
            ' Nothing would throw on Length.
            If value.Length > 0 Then
                passPhrase = value
            End If
        End Set
    End Property

    Friend Function Encrypt(ByVal Tekst As String) As String
        Dim initVectorBytes As Byte()
        initVectorBytes = Encoding.ASCII.GetBytes(initVector)

        Dim saltValueBytes As Byte()
        saltValueBytes = Encoding.ASCII.GetBytes(saltValue)

        Dim plainTextBytes As Byte()
        plainTextBytes = Encoding.UTF8.GetBytes(Tekst)

        Dim password As New PasswordDeriveBytes(passPhrase, _
        saltValueBytes, _
        hashAlgorithm, _
        passwordIterations)

        Dim keyBytes As Byte()
        ' keySize / 8 is Double division, so 256 gives 32.0 and CInt yields 32 key bytes.
        keyBytes = password.GetBytes(CInt(keySize / 8))

        Dim symmetricKey As New RijndaelManaged()

        symmetricKey.Mode = CipherMode.CBC

        Dim encryptor As ICryptoTransform
        encryptor = symmetricKey.CreateEncryptor(keyBytes, initVectorBytes)

        Dim memoryStream As New MemoryStream()

        Dim cryptoStream As New CryptoStream(memoryStream, _
        encryptor, _
        CryptoStreamMode.Write)
        cryptoStream.Write(plainTextBytes, 0, plainTextBytes.Length)
        ' FlushFinalBlock writes the last padded block, which would otherwise be missing from
        ' memoryStream.
        cryptoStream.FlushFinalBlock()

        Dim cipherTextBytes As Byte()
        cipherTextBytes = memoryStream.ToArray()
        memoryStream.Close()
        cryptoStream.Close()

        Dim cipherText As String
        ' Base64 makes the ciphertext printable, so 16 bytes become 24 characters.
        cipherText = Convert.ToBase64String(cipherTextBytes)

        Encrypt = cipherText
    End Function

    Friend Function Decrypt(ByVal Tekst As String) As String
        Dim initVectorBytes As Byte()
        initVectorBytes = Encoding.ASCII.GetBytes(initVector)

        Dim saltValueBytes As Byte()
        saltValueBytes = Encoding.ASCII.GetBytes(saltValue)

        Dim cipherTextBytes As Byte()
        ' Input that is not valid Base64 throws FormatException here, before any key work.
        cipherTextBytes = Convert.FromBase64String(Tekst)

        Dim password As New PasswordDeriveBytes(passPhrase, _
        saltValueBytes, _
        hashAlgorithm, _
        passwordIterations)

        Dim keyBytes As Byte()
        keyBytes = password.GetBytes(CInt(keySize / 8))

        Dim symmetricKey As New RijndaelManaged()

        symmetricKey.Mode = CipherMode.CBC

        Dim decryptor As ICryptoTransform
        decryptor = symmetricKey.CreateDecryptor(keyBytes, initVectorBytes)

        Dim memoryStream As New MemoryStream(cipherTextBytes)

        Dim cryptoStream As New CryptoStream(memoryStream, _
        decryptor, _
        CryptoStreamMode.Read)

        Dim plainTextBytes As Byte()
        ' ReDim takes an upper bound, so the buffer holds Length + 1 bytes, since removing the
        ' padding leaves plaintext shorter than the ciphertext.
        ReDim plainTextBytes(cipherTextBytes.Length)

        Dim decryptedByteCount As Integer
        decryptedByteCount = cryptoStream.Read(plainTextBytes, _
        0, _
        plainTextBytes.Length)

        memoryStream.Close()
        cryptoStream.Close()

        Dim plainText As String
        ' Only the first decryptedByteCount bytes are decoded, dropping the unused tail of the
        ' buffer.
        plainText = Encoding.UTF8.GetString(plainTextBytes, _
        0, _
        decryptedByteCount)

        Decrypt = plainText
    End Function

End Class
