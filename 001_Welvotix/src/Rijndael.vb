Imports System.Security.Cryptography
Imports System.IO

Public Class Rijndael

    Public Function EncryptString128Bit(ByVal vstrTextToBeEncrypted As String, ByVal vstrEncryptionKey As String) As String

        Dim bytValue() As Byte = {}
        Dim bytKey() As Byte = {}
        Dim bytEncryptedValue() As Byte = {}
        Dim bytIV() As Byte = {121, 241, 10, 1, 132, 74, 11, 39, 255, 91, 45, 78, 14, 211, 22, 62}
        Dim intLength As Integer = 0
        Dim intRemaining As Integer = 0
        Dim objMemoryStream As New MemoryStream
        Dim objCryptoStream As CryptoStream
        Dim objRijndaelManaged As RijndaelManaged

        'trim possible vbNullCharacter at end of string
        vstrTextToBeEncrypted = StripNullCharacters(vstrTextToBeEncrypted)

        'convert string to byte array
        bytValue = System.Text.Encoding.ASCII.GetBytes(vstrTextToBeEncrypted.ToCharArray)

        'if encryption string is over 32 characters
        'trim the string to 32 characters
        intLength = Len(vstrEncryptionKey)
        If intLength >= 32 Then
            vstrEncryptionKey = Left(vstrEncryptionKey, 32)
        Else
            'if encryptionkey is less than 32 characters
            'add 'X' to the end of the key to pad it out to 32 characters
            intLength = Len(vstrEncryptionKey)
            intRemaining = 32 - intLength
            vstrEncryptionKey = vstrEncryptionKey & StrDup(intRemaining, "X")
        End If

        'convert string to byte array	
        bytKey = System.Text.Encoding.ASCII.GetBytes(vstrEncryptionKey.ToCharArray)

        'create encryptor
        objRijndaelManaged = New RijndaelManaged

        'encryption
        Try

            'create di encryptor from the Key and Initialization Vector (IV).
            objCryptoStream = New CryptoStream(objMemoryStream, objRijndaelManaged.CreateEncryptor(bytKey, bytIV), CryptoStreamMode.Write)

            'write di encrypteds byte array to the crypto stream (It will end up in the memory stream)
            objCryptoStream.Write(bytValue, 0, bytValue.Length)

            'this is requiered to apply the last block of bytes to the underlying data source (the memory stream).
            'If omitted the last block of bytes is not written to the memory stream.
            objCryptoStream.FlushFinalBlock()

            'Grab the result from memory stream
            bytEncryptedValue = objMemoryStream.ToArray

            objMemoryStream.Close()
            objCryptoStream.Close()

        Catch

        End Try

        'return base64 encoded value
        Return Convert.ToBase64String(bytEncryptedValue)


    End Function

    Public Function DecryptString128Bit(ByVal vstrStringToBeDecrypted As String, ByVal vstrDecryptionKey As String) As String

        Dim bytEncryptedValue() As Byte
        Dim bytIV() As Byte = {121, 241, 10, 1, 132, 74, 11, 39, 255, 91, 45, 78, 14, 211, 22, 62}
        Dim bytValue() As Byte
        Dim bytKey() As Byte
        Dim objMemoryStream As MemoryStream
        Dim objCryptoStream As CryptoStream
        Dim objRijndaelManaged As RijndaelManaged
        Dim intLength As Integer
        Dim intRemaining As Integer
        Dim strReturnValue As String

        'create to decrypt
        objRijndaelManaged = New RijndaelManaged

        strReturnValue = String.Empty

        'convert base64 encoded string to byte array
        bytEncryptedValue = Convert.FromBase64String(vstrStringToBeDecrypted)

        'if encryption string is over 32 characters
        'trim the string to 32 characters
        intLength = Len(vstrDecryptionKey)
        If intLength >= 32 Then
            vstrDecryptionKey = Left(vstrDecryptionKey, 32)
        Else
            'if encryptionkey is less than 32 characters
            'add 'X' to the end of the key to pad it out to 32 characters
            intLength = Len(vstrDecryptionKey)
            intRemaining = 32 - intLength
            vstrDecryptionKey = vstrDecryptionKey & StrDup(intRemaining, "X")
        End If

        'convert string to byte array	
        bytKey = System.Text.Encoding.ASCII.GetBytes(vstrDecryptionKey.ToCharArray)

        ReDim bytValue(bytEncryptedValue.Length)

        objMemoryStream = New MemoryStream(bytEncryptedValue)

        Try

            'create the decryptor from the Key and Initialization Vector (IV).
            objCryptoStream = New CryptoStream(objMemoryStream, objRijndaelManaged.CreateDecryptor(bytKey, bytIV), CryptoStreamMode.Read)

            'then retrieve da decrypted string from da crypto stream
            objCryptoStream.Read(bytValue, 0, bytValue.Length)

            objCryptoStream.FlushFinalBlock()

            objMemoryStream.Close()
            objCryptoStream.Close()

        Catch

        End Try

        'trim possible vbNullCharacter at end of string
        Return StripNullCharacters(System.Text.Encoding.ASCII.GetString(bytValue))

    End Function

    Public Function StripNullCharacters(ByVal vstrStringWithNulls As String) As String
        Dim intPosition As Integer
        Dim strStringWithOutNulls As String
        intPosition = 1
        strStringWithOutNulls = vstrStringWithNulls

        Do While intPosition > 0
            intPosition = InStr(intPosition, vstrStringWithNulls, vbNullChar)

            If intPosition > 0 Then
                strStringWithOutNulls = Left(strStringWithOutNulls, intPosition - 1) & Right(strStringWithOutNulls, Len(strStringWithOutNulls) - intPosition)
            End If

            If intPosition > strStringWithOutNulls.Length Then
                Exit Do
            End If
        Loop

        Return strStringWithOutNulls
    End Function

End Class
