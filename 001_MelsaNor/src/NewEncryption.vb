' Encrypts text to Base64 DES ciphertext and decrypts it back, using a key string and a fixed
' initialization vector that both functions share. FastEncrypt encodes the text as UTF-8, encrypts
' it through a CryptoStream into a memory buffer, and Base64-encodes the bytes. FastDecrypt undoes
' these steps in reverse order, so its input must be FastEncrypt output made with the same first
' eight key characters. If any step throws, either function returns the exception message instead
' of a result.
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

Module NewEncryption
    ' Function : DES encryption of text

    '   Function Name    :FastEncrypt 
    '   Parameters       :1)Plain text
    '                      2)Encrption Key
    '   Returned Value   : Encrypted Text


    Public Function FastEncrypt(ByVal strText As String, ByVal strEncrKey As String) As String
        Dim byKey() As Byte
        ' Must match FastDecrypt's IV byte for byte, because DES needs the same eight-byte IV on
        ' both sides.
        Dim IV() As Byte = {&H26, &H42, &H58, &H66, &H98, CByte(&HBD), &HCC, &HEA}
        Dim inputByteArray() As Byte
        Try
            ' Only the first eight characters are used. DES needs an eight-byte key, so a key like
            ' "abcdefgh" works, while a shorter key or multibyte UTF-8 characters give another
            ' length and make CreateEncryptor throw.
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(strEncrKey, 8))
            inputByteArray = Encoding.UTF8.GetBytes(strText)
            Dim des As New DESCryptoServiceProvider
            Dim ms As New IO.MemoryStream
            Dim cs As New CryptoStream(ms, des.CreateEncryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            ' Pads and writes the last block; without this call ms would lack the final block.
            cs.FlushFinalBlock()
            Return Convert.ToBase64String(ms.ToArray())
        Catch expr As Exception
            Return expr.Message
        End Try
    End Function
    Public Function FastDecrypt(ByVal strText As String, ByVal sDecrKey As String) As String
        Dim byKey() As Byte
        Dim IV() As Byte = {&H26, &H42, &H58, &H66, &H98, CByte(&HBD), &HCC, &HEA}
        Dim inputByteArray(strText.Length) As Byte
        Try
            byKey = System.Text.Encoding.UTF8.GetBytes(Left(sDecrKey, 8))
            Dim des As New DESCryptoServiceProvider
            ' Input that is not Base64 throws here, and its message is returned.
            inputByteArray = Convert.FromBase64String(strText)
            Dim ms As New MemoryStream
            Dim cs As New CryptoStream(ms, des.CreateDecryptor(byKey, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            ' Checks and removes the padding, so a wrong key or IV usually fails at this point.
            cs.FlushFinalBlock()
            Dim oEncoding As Encoding = System.Text.Encoding.UTF8
            Return oEncoding.GetString(ms.ToArray())
        Catch expr As Exception
            Return expr.Message
        End Try
    End Function
End Module
