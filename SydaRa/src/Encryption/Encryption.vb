Imports System.IO
Imports System.Text
Imports System.Security
Imports System.Security.Cryptography

' This class will encrypt ( and decrypt ) a string.
Namespace Encryption
Public Class TripleDES
    ' Encryption key.
    Private key As Byte() = Encoding.ASCII.GetBytes("PLACEHOLDER_KEY_24_BYTES")

    ' Encryption initialization vector.
    Private iv As Byte() = Encoding.ASCII.GetBytes("PLACE_IV")

    ' This function will take a string, convert it to a byte array
    ' and encrypt it.
    Public Function Encrypt(ByVal plainText As String) As Byte()
        ' Instantiate an encoding object so we can use the GetBytes 
        ' function to get a byte array containing the text as bytes.
        Dim textConverter As New UTF8Encoding()
        Dim inputInBytes As Byte() = textConverter.GetBytes(plainText)


        ' Instantiate a new TripleDES Provider to encrypt the byte
        ' array generated above.
        Dim provider As New TripleDESCryptoServiceProvider()

        ' Instantiate a cryptographic transformation to do the encrypting.
        Dim transform As ICryptoTransform = provider.CreateEncryptor(key, iv)


        ' Instantiate a memory stream that will be used to output our
        ' results.
        Dim ms As New MemoryStream()

        ' This object is what we will use to perform our transformations
        ' when encrypting the input.
        Dim crypto As New CryptoStream(ms, transform, CryptoStreamMode.Write)

        ' Write our array of input bytes to the encryption object.
        crypto.Write(inputInBytes, 0, inputInBytes.Length)

        ' Tells the encryption object that it's done obtaining bytes to
        ' encrypt.
        crypto.FlushFinalBlock()

        ' The read pointer of the memory stream should be set back
        ' to the beginning prior to reading the stream.
        ms.Position = 0

        ' Instantiate a new byte based on the length of the memory
        ' stream. Then read the encrypted bytes into it.
        Dim outputInBytes As Byte() = New Byte(CInt(ms.Length - 1)) {}
        ms.Read(outputInBytes, 0, CInt(ms.Length))

        ' Tell the encryption object that we've finished.
        crypto.Close()

        ' Return the encrypted byte array.
        Return outputInBytes

    End Function

    ' This function will do the opposite of the function above, it
    ' will decrypt an input of bytes.      
    Public Function Decrypt(ByVal inputInBytes As Byte()) As String
        ' Instantiate an encoding object so we can use the GetString
        ' function to convert the decrypted byte array to a string.
        Dim textConverter As New UTF8Encoding()

        ' Instantiate a new TripleDES Provider to decrypt the byte array.
        Dim provider As New TripleDESCryptoServiceProvider()

        ' Instantiate a cryptographic transformation to do the decrypting.
        Dim transform As ICryptoTransform = provider.CreateDecryptor(key, iv)

        ' Instantiate a memory stream that will be used to output our
        ' results.
        Dim ms As New MemoryStream()

        ' This object is what we will use to perform our transformations
        ' when decrypting the input.
        Dim crypto As New CryptoStream(ms, transform, CryptoStreamMode.Write)

        ' Write our array of input bytes to the decryption object.
        crypto.Write(inputInBytes, 0, inputInBytes.Length)

        ' Tells the decryption object that it's done obtaining bytes to
        ' decrypt.
        crypto.FlushFinalBlock()

        ' The read pointer of the memory stream should be set back
        ' to the beginning prior to reading the stream.
        ms.Position = 0

        ' Instantiate a new byte based on the length of the memory
        ' stream. Then read the decrypted bytes into it.
        Dim outputInBytes As Byte() = New Byte(CInt(ms.Length - 1)) {}
        ms.Read(outputInBytes, 0, CInt(ms.Length))

        ' Tell the decryption object that we've finished.
        crypto.Close()

        ' Instantiate a new UTF8 encoding object then use it to
        ' get a string from our array of decrypted bytes.
        Dim enc As New UTF8Encoding()
        Return enc.GetString(outputInBytes)

    End Function

End Class

Public Class ASCII
    ' Encryption key.
    Private key As Byte() = Encoding.ASCII.GetBytes("PLACEHOLDER_KEY_24_BYTES")

    ' Encryption initialization vector.
    Private iv As Byte() = Encoding.ASCII.GetBytes("PLACE_IV")

    ' This function will take a string, convert it to a byte array
    ' and encrypt it.
    Public Function Encrypt(ByVal plainText As String) As String
        Dim textConverter As New UTF8Encoding
        Dim inputInBytes As Byte() = textConverter.GetBytes(plainText)

        Dim provider As New TripleDESCryptoServiceProvider()

        Dim transform As ICryptoTransform = provider.CreateEncryptor(key, iv)


        Dim ms As New MemoryStream()

        Dim crypto As New CryptoStream(ms, transform, CryptoStreamMode.Write)

        crypto.Write(inputInBytes, 0, inputInBytes.Length)

        crypto.FlushFinalBlock()

        ms.Position = 0

        Dim outputInBytes As Byte() = New Byte(CInt(ms.Length - 1)) {}
        ms.Read(outputInBytes, 0, CInt(ms.Length))

        crypto.Close()

        Return Convert.ToBase64String(outputInBytes)

    End Function

    ' This function will do the opposite of the function above, it
    ' will decrypt a Base64 string.      
    Public Function Decrypt(ByVal S As String) As String
        Dim inputInBytes As Byte() = Convert.FromBase64String(S)
        Dim provider As New TripleDESCryptoServiceProvider()

        Dim transform As ICryptoTransform = provider.CreateDecryptor(key, iv)

        Dim ms As New MemoryStream()

        Dim crypto As New CryptoStream(ms, transform, CryptoStreamMode.Write)

        crypto.Write(inputInBytes, 0, inputInBytes.Length)

        crypto.FlushFinalBlock()

        ms.Position = 0

        Dim outputInBytes As Byte() = New Byte(CInt(ms.Length - 1)) {}
        ms.Read(outputInBytes, 0, CInt(ms.Length))

        crypto.Close()

        Dim enc As New UTF8Encoding()
        Return enc.GetString(outputInBytes)

    End Function
End Class
End Namespace
