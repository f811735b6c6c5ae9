Imports System.Text
Imports System.IO
Imports System.Security.Cryptography


Public Module EncryptionManagement
    ' Declare the key (this has to be the same in VB and ASP.NET)
    Private ReadOnly KEY_64 As Byte() = New Byte() { _
                0, 0, 0, 0, 0, 0, 0, 0}
    Private ReadOnly IV_64 As Byte() = New Byte() { _
        0, 0, 0, 0, 0, 0, 0, 0}

    ' These constants are used for encryption 
    ' Change these values in the sample application to make it your own 
    Private Const _
        TripleDESCryptoServiceProvider_ENCRYPT_KEY As String = "ENCRYPTION_KEY_PLACEHOLDER"

    'Function to Encrypt Strings passed
    Public Function EncryptString(ByVal inputString As String) As String
        ' Create instance of Rijndael for symetric encryption of the data 
        Dim rjndl As RijndaelManaged = New RijndaelManaged()
        Dim memoryStream As MemoryStream = New MemoryStream()
        Dim cryptoStream As CryptoStream = New CryptoStream(memoryStream, _
              rjndl.CreateEncryptor(KEY_64, IV_64),
           CryptoStreamMode.Write)

        ' Create the writer that will write the encrypted data 
        Dim writer As StreamWriter = New StreamWriter(cryptoStream)

        ' Write the encrypted data to the stream 
        writer.Write(inputString)

        ' Close the StreamWriter and CryptoStream objects 
        writer.Flush()
        cryptoStream.FlushFinalBlock()
        writer.Close()
        cryptoStream.Close()

        ' Get an array of bytes that represents the 
        ' memory stream containing the encrypted data 
        Dim encryptedData As Byte() = memoryStream.ToArray()

        ' Close the remaining StreamWriter, CrypoStream, and MemoryStream objects 
        memoryStream.Close()

        ' Return a base 64 encoded string of the encrypted data 
        ' If you do not base 64 encode the string, you will 
        ' have problems decrypting the data in ASP.NET 
        Return Convert.ToBase64String(encryptedData)
    End Function

    'Decrypt a String 
    Public Function DecryptString(ByVal encryptedString As String) _
            As String
        ' Create instance of Rijndael for symetric decryption of the data 
        Dim rjndl As RijndaelManaged = New RijndaelManaged()
        Dim memoryStream As MemoryStream = New MemoryStream( _
               Convert.FromBase64String(encryptedString))
        Dim decryptor As ICryptoTransform = rjndl.CreateDecryptor(KEY_64, IV_64)
        Dim cryptoStream As CryptoStream = New CryptoStream(memoryStream, _
            decryptor, CryptoStreamMode.Read)

        ' Create the reader that will read the decrypted data 
        Dim reader As StreamReader = New StreamReader(cryptoStream)
        Try
            Try
                Return reader.ReadToEnd()
            Finally
                reader.Close()
            End Try
        Finally
            decryptor.Dispose()
        End Try
    End Function

#Region " String Utility Functions "
    ''' <summary>
    ''' Repeats a string a specified number of times.
    ''' </summary>
    ''' <param name="s">String to be repeated.</param>
    ''' <param name="Count">The number of times the String should be repeated.</param>
    ''' <returns>String</returns>
    '''
    Public Function RepeatString(ByVal s As String, ByVal Count As Integer) As String

        If Count <= 0 Then
            Return String.Empty
        End If

        Dim sb As New StringBuilder()

        For i As Integer = 0 To Count - 1
            sb.Append(s)
        Next

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Repeats a char a specified number of times.
    ''' </summary>
    ''' <param name="c">Char to be repeated.</param>
    ''' <param name="Count">The number of times the Char should be repeated.</param>
    ''' <returns>String</returns>
    '''
    Public Function RepeatChar(ByVal c As Char, ByVal Count As Integer) As String

        If Count <= 0 Then
            Return String.Empty
        End If

        Dim sb As New StringBuilder()

        For i As Integer = 0 To Count - 1
            sb.Append(c)
        Next

        Return sb.ToString()
    End Function

#End Region

End Module
