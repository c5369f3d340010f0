Option Strict On
Option Explicit On

Imports System.Text
Imports System.Security.Cryptography
Imports System.IO

Public Class TripleDES

    Private key() As Byte = Encoding.ASCII.GetBytes("KEY_PLACEHOLDER_24_BYTES")
    Private iv() As Byte = {65, 110, 68, 26, 69, 178, 200, 219}

    'This function takes a string input which is stored as a byte array 
    Public Function Encrypt(ByVal plainText As String) As Byte()

        Dim inputInBytes As Byte()
        'To convert from string to byte array we need an Encoding class. 
        'Encoding provides a number of different ways to convert a string to a byte array, 
        'ie ASCII character set (a-z), UTF7 thru UTF32. 
        'I have converted to a UTF8 encoding which is multi-byte. 
        'For this reason you must always pass byte arrays around and not strings. 
        Dim encoding As UTF8Encoding = New UTF8Encoding
        inputInBytes = encoding.GetBytes(plainText)

        Dim TDEScryptoSP As TripleDESCryptoServiceProvider = New TripleDESCryptoServiceProvider()

        Dim TDESencryptor As ICryptoTransform = TDEScryptoSP.CreateEncryptor(key, iv)

        Dim msEncrypt As MemoryStream = New MemoryStream()
        Dim csEncrypt As CryptoStream = New CryptoStream(msEncrypt, TDESencryptor, CryptoStreamMode.Write)

        csEncrypt.Write(inputInBytes, 0, inputInBytes.Length)

        'After you Write to the CryptoStream you must Flush it so that all 
        'remaining bytes are flushed to the output buffer. 
        Call csEncrypt.FlushFinalBlock()

        'It is necessary to set the Position property of a stream we want to read 
        '(which happens later in this function) at the beginning (position zero). 
        'Otherwise we could encounter unwanted results,ie an empty result string. 
        msEncrypt.Position = 0

        'Here we create a byte array which is sized to the encrypted data in the MemoryStream. 
        'Contrast this with the case of a cryptostream (read case) when we do not 
        'know the size of output data until it is decrypted. 
        Dim encryptedBytes(CInt(msEncrypt.Length - 1)) As Byte
        'Then read all encrypted bytes from the MemoryStream to the 
        'byte array which will be passed back as the output 
        Call msEncrypt.Read(encryptedBytes, 0, CInt(msEncrypt.Length))
        Call csEncrypt.Close()

        Encrypt = encryptedBytes

    End Function

    'This function takes a byte array as input and returns 
    Public Function Decrypt(ByVal inputInBytes As Byte()) As String

        Dim encoding As UTF8Encoding = New UTF8Encoding

        Dim TDEScryptoSP As TripleDESCryptoServiceProvider = New TripleDESCryptoServiceProvider()
        Dim TDESdecryptor As ICryptoTransform = TDEScryptoSP.CreateDecryptor(key, iv)

        Dim msDecrypt As MemoryStream = New MemoryStream()
        Dim csDecrypt As CryptoStream = New CryptoStream(msDecrypt, TDESdecryptor, CryptoStreamMode.Write)

        Call csDecrypt.Write(inputInBytes, 0, inputInBytes.Length)
        Call csDecrypt.FlushFinalBlock()

        msDecrypt.Position = 0

        Dim decryptedBytes(CInt(msDecrypt.Length - 1)) As Byte
        Call msDecrypt.Read(decryptedBytes, 0, CInt(msDecrypt.Length))

        Call csDecrypt.Close()

        Dim utfD1 As UTF8Encoding = New UTF8Encoding
        Decrypt = utfD1.GetString(decryptedBytes)

    End Function

End Class
