Imports System.Security.Cryptography
Imports System.Text

Namespace Global.CP.CryptoAPI_NET

    ''' <summary>
    ''' Hashes the text that the repository stores instead of user names, domains and passwords.
    ''' </summary>
    Public Class CryptoAPI

        Public Enum HashTypes
            SHA2_512
        End Enum

        ''' <summary>
        ''' Returns the hash of MyText (UTF-8, or UTF-16 when MyUnicode), as Base64 when MyBase64 (88
        ''' characters for SHA2_512) or else as hexadecimal digits, lower case when MyLowerCase.
        ''' </summary>
        Public Function CreateHash(ByVal MyText As String, ByVal MyHashType As HashTypes, ByVal MyBase64 As Boolean,
                                   ByVal MyUnicode As Boolean, ByVal MyLowerCase As Boolean) As String
            Dim MyBytes As Byte() = If(MyUnicode, Encoding.Unicode, Encoding.UTF8).GetBytes(If(MyText, String.Empty))
            Using MyHash As HashAlgorithm = SHA512.Create()
                MyBytes = MyHash.ComputeHash(MyBytes)
            End Using
            If MyBase64 Then Return Convert.ToBase64String(MyBytes)
            Dim MyHex As String = BitConverter.ToString(MyBytes).Replace("-", String.Empty)
            Return If(MyLowerCase, MyHex.ToLowerInvariant(), MyHex)
        End Function

    End Class

End Namespace
