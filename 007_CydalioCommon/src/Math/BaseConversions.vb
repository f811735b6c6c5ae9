' Converts non-negative integers to and from text in any base, with the one-based position of a
' character in list as its digit value and "0" for zero. BaseToBase chains both conversions
' through an Integer; text must be decoded with the same list used to encode it.
Namespace Math
Public Class BaseConversions

    Private Const ZERO_STRING As String = "0"

    ''' <summary>
    ''' Digit value d is the d-th character, so "A" is 10; a base needs at least Base-1 characters
    ''' here.
    ''' </summary>
    Private list As String = "123456789" & _
        "ABCDEFGHIJKLMNOP" & _
        "QRSTUVWXYZabcdef" & _
        "ghijklmnopqrstuv" & _
        "wxyz" & ChrW(1) & "!#$%&()*+,-./:;<=>?@[\]^_`{|}~€‚" & _
        ChrW(&H83) & "„…†‡" & ChrW(&H88) & "‰Š‹Ś‘’""•–—" & _
        ChrW(&H98) & "™š›śź ˇ˘Ł¤Ą¦§¨©Ş«¬" & ChrW(&HAD) & _
        "®Ż°±˛ł´µ¶·¸ąş»Ľ˝ľżŔÁÂĂÄĹĆÇČÉĘËĚÍÎĎĐŃŇÓÔŐÖ×ŘŮÚŰÜÝŢßŕáâăäĺćçčéęëěíîďđńňóôőö÷řůúűüýţ˙"

    Public Function DecimalToBase(ByVal Number As Integer, _
                            ByVal Base As Integer) As String

        Dim result As String = ""
        Dim next_number As Integer = 0
        ' The sign is dropped, so -26 and 26 give the same text; the loop runs once for zero,
        ' giving "0".
        Dim remaining As Integer = System.Math.Abs(Number)

        Do
            next_number = remaining Mod Base
            Select Case next_number
                Case 0
                    result = ZERO_STRING & result
                Case Else
                    ' Example: 26 in base 16 gives remainder 10, "A", then 1, "1", built right to
                    ' left as "1A".
                    result = Mid$(list, next_number, 1) & result
            End Select
            remaining \= Base
        Loop While remaining <> 0
        Return result

    End Function

    Public Function BaseToDecimal(ByVal Data As String, _
                            ByVal Base As Integer) As Integer

        Dim value As Integer
        Dim num_digits As Integer
        Dim digit_number, digit_value As Integer

        digit_number = 0
        num_digits = Len(Data)
        value = 0
        digit_value = 0

        If Base = 10 Then Return CInt(Data)

        For digit_number = 1 To num_digits
            digit_value = 0
            If Mid$(Data, digit_number, 1) <> ZERO_STRING Then
                ' Example: "1A" in base 16 is 1*16 + 10*1 = 26.
                digit_value = CInt(InStr(1, list, Mid$(Data, _
                    digit_number, 1)) * (Base _
                    ^ (num_digits - digit_number)))
            End If
            value += digit_value
        Next
        Return value

    End Function

    Public Function BaseToBase(ByVal Data As String, _
                            ByVal NewBase As Integer, _
                            ByVal CurrentBase As Integer) As String
        Return DecimalToBase( _
            BaseToDecimal(Data, CurrentBase), NewBase)
    End Function


    Public Sub ChangeAvailableEncryptionCharacters(ByVal Characters As String, _
                                                   Optional ByVal AddNeededCharacters As _
                                                    Boolean = True)
        If AddNeededCharacters Then
            ' Keeping 1-9 and A-Z first keeps digit values 1 to 35 unchanged.
            list = "123456789" & _
        "ABCDEFGHIJKLMNOP" & _
        "QRSTUVWXYZ" & Characters
        Else
            list = Characters
        End If
    End Sub

End Class
End Namespace
