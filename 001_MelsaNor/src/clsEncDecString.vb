Imports System
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography

Public Class clsEncDecString
    ''the class is only working on string encrytion currently
    '----------------codes-----------------------
    Public Function EncryptString128Bit(ByVal vstrTextToBeEncrypted As String, _
           ByVal vstrEncryptionKey As String) As String
        'This function requires a key at least 32 characters long
        'It uses the first 32 characters for the key
        'A shorter key is padded out with X

        Dim bytIV() As Byte = {121, 241, 10, 1, 132, 74, 11, 39, 255, 91, 45, 78, 14, _
                                211, 22, 62}
        Dim bytEncrypted() As Byte
        Dim bytBuffer() As Byte
        Dim bytKey() As Byte
        Dim strReturnString As String
        Dim intLength As Integer
        Dim intRemaining As Integer
        Dim i As Integer
        Dim objMemoryStream As New MemoryStream
        Dim objCryptoStream As CryptoStream
        Dim objRijndaelManaged As RijndaelManaged

        'Remove the null characters from the string
        vstrTextToBeEncrypted = StripNullCharacters(vstrTextToBeEncrypted)

        'Convert the string into a byte array
        bytBuffer = Encoding.UTF8.GetBytes(vstrTextToBeEncrypted.ToCharArray)

        intLength = Len(vstrEncryptionKey)
        'if the key is too long, shorten it
        If intLength >= 32 Then
            vstrEncryptionKey = Left(vstrEncryptionKey, 32)

        Else ' if the key is too short then pad it with X
            intLength = Len(vstrEncryptionKey)
            intRemaining = 32 - intLength
            vstrEncryptionKey &= StrDup(intRemaining, "X")

        End If

        'Convert the secret key to a byte array

        bytKey = Encoding.ASCII.GetBytes(vstrEncryptionKey.ToCharArray)

        'initialise the encryption obejct
        objRijndaelManaged = New RijndaelManaged

        Try
            objCryptoStream = New CryptoStream(objMemoryStream, _
                objRijndaelManaged.CreateEncryptor(bytKey, bytIV), _
                CryptoStreamMode.Write)


            objCryptoStream.Write(bytBuffer, 0, bytBuffer.Length)
            objCryptoStream.FlushFinalBlock()

            bytEncrypted = objMemoryStream.ToArray

            objMemoryStream.Close()
            objCryptoStream.Close()
        Catch
        End Try

        'Convert to a hexadecimal string to avoid display problems with unknown characters

        For i = 0 To UBound(bytEncrypted)
            strReturnString &= Right("00" & Hex(bytEncrypted(i)), 2)

        Next

        Return strReturnString


    End Function


    'This function only works with the output from the EncryptString128Bit function
    'The enrypted data must have an even number of hexadecimal characters
    Function DecryptString128Bit(ByVal vstrStringToBeDecrypted As String, _
            ByVal vstrDecryptionKey As String) As String

        Dim bytDataToBeDecrypted() As Byte
        Dim bytKey() As Byte
        Dim bytIV() As Byte = {121, 241, 10, 1, 132, 74, 11, 39, 255, 91, 45, 78, 14, _
                                211, 22, 62}

        Dim bytBuffer() As Byte
        Dim objRijndaelManaged As RijndaelManaged
        Dim strReturnString As String = String.Empty
        Dim intStart, intLength As Integer
        Dim i, intRemaining As Integer

        'intialise the encyrption object
        objRijndaelManaged = New RijndaelManaged

        'Change the hexadecimal string into a byte array
        intLength = Len(vstrStringToBeDecrypted) / 2
        ReDim bytDataToBeDecrypted(intLength - 1)
        For i = 0 To intLength - 1
            bytDataToBeDecrypted(i) = Val("&H" & Mid(vstrStringToBeDecrypted, i * 2 + 1, 2))
        Next

        'make sure that the encyrption key is 32 characters
        'if it is too short then pad it with X to make it up to 32 characters

        intStart = Len(vstrDecryptionKey)
        If intStart >= 32 Then
            vstrDecryptionKey = Left(vstrDecryptionKey, 32)
        Else
            intStart = Len(vstrDecryptionKey)
            intRemaining = 32 - intStart
            vstrDecryptionKey &= StrDup(intRemaining, "X")
        End If

        'Convert the secret key to a byte array
        bytKey = Encoding.ASCII.GetBytes(vstrDecryptionKey.ToCharArray)

        ReDim bytBuffer(bytDataToBeDecrypted.Length)

        Dim objMemoryStream As New MemoryStream(bytDataToBeDecrypted)

        Dim objCryptoStream As CryptoStream
        Try
            objCryptoStream = New CryptoStream(objMemoryStream, _
                objRijndaelManaged.CreateDecryptor(bytKey, bytIV), _
                CryptoStreamMode.Read)


            objCryptoStream.Read(bytBuffer, 0, bytBuffer.Length)
            ' Read has already transformed the final block, so this throws NotSupportedException,
            ' which the Catch takes; a wrong key's CryptographicException goes to the caller.
            objCryptoStream.FlushFinalBlock()

            objMemoryStream.Close()
            objCryptoStream.Close()
        Catch ex As NotSupportedException
        End Try
        Return StripNullCharacters(Encoding.UTF8.GetString(bytBuffer))


    End Function



    Function StripNullCharacters(ByVal vstrStringWithNulls As String) As String
        'This function strips all null {Chr(0)} characters from the
        'passed string
        Dim intPosition As Integer
        Dim strStringWithOutNulls As String

        intPosition = 1
        strStringWithOutNulls = vstrStringWithNulls

        Do While intPosition > 0
            intPosition = InStr(intPosition, strStringWithOutNulls, vbNullChar)

            If intPosition > 0 Then
                strStringWithOutNulls = Left$(strStringWithOutNulls, intPosition - 1) & Right$(strStringWithOutNulls, Len(strStringWithOutNulls) - intPosition)

            End If

            If intPosition > strStringWithOutNulls.Length Then
                Exit Do
            End If

        Loop

        Return (strStringWithOutNulls)

    End Function

End Class
