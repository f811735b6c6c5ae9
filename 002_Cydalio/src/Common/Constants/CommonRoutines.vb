' Helper routines for scanning text and MDX strings: removing leading characters, splitting text
' into words, and finding a token that sits outside brackets and quotes. FindMDXTokenPosition
' checks each candidate occurrence with IsValidToken. It then calls CountTokens on the text before
' the occurrence to test whether brackets balance and quotes pair up. Words and UniqueWords split
' text the same way and differ only in the collection type they return. Every routine is Shared
' and keeps no state between calls.
Namespace Common.Constants
Partial Public Class CommonRoutines



    ''' <summary>
    ''' Strip leading tokens.
    ''' For each character of the specified token, removes it from the front of the input string while it matches.
    ''' </summary>
    ''' <param name="MyInputString">The string to strip leading tokens from</param>
    ''' <param name="MyTokenToStrip">The token to strip from the input string</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function StripLeadingTokens(ByVal MyInputString As String, ByVal MyTokenToStrip As String) As String
        Dim MyPosition As Integer
        Dim MyWorkingString As String

        MyWorkingString = MyInputString

        ' Empty or Nothing input is returned unchanged.
        If Len(MyInputString) > 0 Then
            ' Each character of the token is stripped in a single pass, in token order, so order
            ' matters: with input "xyxab" and token "xy", the x pass gives "yxab" and the y pass
            ' gives "xab", and the second x stays.
            For MyPosition = 1 To Len(MyTokenToStrip)
                ' Left$ of an empty working string returns an empty string, which never equals a
                ' one-character Mid$ result, so the loop stops once the string is used up.
                Do While Left$(MyWorkingString, 1) = Mid$(MyTokenToStrip, MyPosition, 1)
                    MyWorkingString = Mid$(MyWorkingString, 2)
                Loop
            Next MyPosition
        End If

        Return MyWorkingString
    End Function


    ''' <summary>
    ''' Find axis tokens.
    ''' Walks the characters of the input string.
    ''' </summary>
    ''' <param name="MyInputString"></param>
    ''' <returns>Returns the input string</returns>
    ''' <remarks></remarks>
    Public Shared Function FindAxisToken(ByVal MyInputString As String) As String
        Dim MyString As String
        Dim MyPosition As Integer

        MyString = MyInputString

        If Len(MyInputString) > 0 Then
            For MyPosition = 1 To Len(MyInputString)
            Next MyPosition
        End If

        Return MyString
    End Function


    ''' <summary>
    ''' Split a string into words based on the token separator.
    ''' </summary>
    ''' <param name="MyInputString"></param>
    ''' <param name="MyTokenSeparator"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Words(ByVal MyInputString As String, Optional ByVal MyTokenSeparator As String = " ") As Cydalio.Common.Strings.StringCollection
        Dim TokenSeparator(0) As Char
        Dim MyCollection As Cydalio.Common.Strings.StringCollection
        Dim tmpString As String

        Dim MyArray() As String
        Dim myIndex As Integer

        ' The collection is created before the Try block so the caller always gets an object back,
        ' even on empty input or an error.
        MyCollection = New Cydalio.Common.Strings.StringCollection

        Try

            ' In Visual Basic a Nothing string compares equal to "", so null input also returns
            ' the empty collection.
            If MyInputString = "" Then
                Return MyCollection
            End If

            tmpString = MyInputString
            ' CChar keeps only the first character of the separator, so a longer separator splits
            ' on its first character alone.
            TokenSeparator(0) = CChar(MyTokenSeparator)
            ' String.Split keeps empty entries, so "a  b" with a space separator gives "a", "",
            ' "b".
            MyArray = tmpString.Split(TokenSeparator)

            If MyArray IsNot Nothing Then
                For myIndex = LBound(MyArray) To UBound(MyArray)
                    tmpString = MyArray(myIndex)
                    Call MyCollection.Add(tmpString)
                Next myIndex
            End If

        Catch AnyErrorReturned As Exception
        End Try

        Return MyCollection
    End Function


    ''' <summary>
    ''' Split a string into unique words based on the token separator.
    ''' </summary>
    ''' <param name="MyInputString"></param>
    ''' <param name="MyTokenSeparator"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function UniqueWords(ByVal MyInputString As String, Optional ByVal MyTokenSeparator As String = " ") As Cydalio.Common.Strings.CPStrings
        Dim TokenSeparator(0) As Char
        Dim MyCollection As Cydalio.Common.Strings.CPStrings
        Dim tmpString As String

        Dim MyArray() As String
        Dim myIndex As Integer

        ' Same flow as Words; only the collection type that receives the pieces differs.
        MyCollection = New Cydalio.Common.Strings.CPStrings

        Try

            If MyInputString = "" Then
                Return MyCollection
            End If

            tmpString = MyInputString
            TokenSeparator(0) = CChar(MyTokenSeparator)
            MyArray = tmpString.Split(TokenSeparator)

            If MyArray IsNot Nothing Then
                For myIndex = LBound(MyArray) To UBound(MyArray)
                    tmpString = MyArray(myIndex)
                    Call MyCollection.Add(tmpString)
                Next myIndex
            End If

        Catch AnyErrorReturned As Exception
        End Try

        Return MyCollection
    End Function


    ''' <summary>
    ''' Find the position of a token in an MDX string, where the brackets before it are balanced
    ''' and, unless quotes are ignored, the quotes and apostrophes before it are paired.
    ''' Returns zero when no such position is found.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Function FindMDXTokenPosition(ByVal StringToSearch As String, ByVal TokenToFind As String, Optional ByVal MinimumPosition As Long = 1, Optional ByVal FindStandaloneToken As Boolean = False, Optional ByVal IgnoreQuotes As Boolean = False) As Integer
        Dim FirstBrace As Integer
        Dim SecondBrace As Integer
        Dim FirstCurly As Integer
        Dim SecondCurly As Integer
        Dim FirstSquare As Integer
        Dim SecondSquare As Integer
        Dim ApostropheCount As Integer
        Dim QuoteCount As Integer
        Dim FoundBrace As Boolean
        Dim NewSearchPosition As Integer

        Dim LoopPosition As Integer
        Try
            ' LoopPosition is the position just before where the next InStr search starts, so zero
            ' means the search begins at the first character.
            LoopPosition = 0
            ' Null or empty input gives a zero length, so no match is found and zero is
            ' returned.
            Do While LoopPosition <= Len(StringToSearch) - Len(TokenToFind)

                ' InStr positions are 1-based and CompareMethod.Text matches without regard to
                ' case. A result of 0 means no further occurrence, and the function returns 0
                ' straight away.
                NewSearchPosition = InStr(LoopPosition + 1, StringToSearch, TokenToFind, CompareMethod.Text)

                If NewSearchPosition = 0 Then
                    Return 0

                ElseIf NewSearchPosition = 1 Then
                    If Cydalio.Common.Constants.CommonRoutines.IsValidToken(StringToSearch, TokenToFind, NewSearchPosition) Then
                        ' Only the text before the occurrence is counted, so an opening bracket
                        ' without its closing partner means the token lies inside that bracket.
                        FirstBrace = Cydalio.Common.Constants.CommonRoutines.CountTokens(Left$(StringToSearch, NewSearchPosition - 1), "(")
                        SecondBrace = Cydalio.Common.Constants.CommonRoutines.CountTokens(Left$(StringToSearch, NewSearchPosition - 1), ")")
                        FirstCurly = Cydalio.Common.Constants.CommonRoutines.CountTokens(Left$(StringToSearch, NewSearchPosition - 1), "{")
                        SecondCurly = Cydalio.Common.Constants.CommonRoutines.CountTokens(Left$(StringToSearch, NewSearchPosition - 1), "}")
                        FirstSquare = Cydalio.Common.Constants.CommonRoutines.CountTokens(Left$(StringToSearch, NewSearchPosition - 1), "[")
                        SecondSquare = Cydalio.Common.Constants.CommonRoutines.CountTokens(Left$(StringToSearch, NewSearchPosition - 1), "]")

                        ' Two is an even count, so the quote parity test below always passes when
                        ' quotes are ignored.
                        If IgnoreQuotes Then
                            ApostropheCount = 2
                            QuoteCount = 2
                        Else
                            ApostropheCount = Cydalio.Common.Constants.CommonRoutines.CountTokens(Left$(StringToSearch, NewSearchPosition - 1), "'")
                            QuoteCount = Cydalio.Common.Constants.CommonRoutines.CountTokens(Left$(StringToSearch, NewSearchPosition - 1), """")
                        End If

                        ' A standalone token needs round, curly and square brackets all balanced.
                        ' Otherwise only square brackets, which delimit MDX names, are checked.
                        ' For "Sum([A,B],C)" with token ",", the comma at 7 follows "Sum([A" with
                        ' one "[" and no "]" and is rejected. The comma at 10 follows balanced
                        ' square brackets and passes by default. With FindStandaloneToken the open
                        ' "(" rejects it as well, and the search then returns 0.
                        If FindStandaloneToken Then
                            FoundBrace = (FirstBrace = SecondBrace)
                            FoundBrace = FoundBrace And (FirstCurly = SecondCurly)
                            FoundBrace = FoundBrace And (FirstSquare = SecondSquare)
                        Else
                            FoundBrace = (FirstSquare = SecondSquare)
                        End If

                        If FoundBrace Then
                            ' An even number of apostrophes and of double quotes before the
                            ' occurrence means it is not inside a quoted literal.
                            If (ApostropheCount Mod 2 = 0 And QuoteCount Mod 2 = 0) Then
                                ' Occurrences before MinimumPosition can pass every check and
                                ' still be skipped, so the first valid one at or after that
                                ' position is returned.
                                If NewSearchPosition >= MinimumPosition Then
                                    Return NewSearchPosition
                                Else
                                    ' Every rejected occurrence moves the search past its end,
                                    ' which keeps the loop moving forward until InStr finds
                                    ' nothing or the loop condition fails.
                                    LoopPosition = NewSearchPosition + Len(TokenToFind)
                                End If
                            Else
                                LoopPosition = NewSearchPosition + Len(TokenToFind)
                            End If
                        Else
                            LoopPosition = NewSearchPosition + Len(TokenToFind)
                        End If
                    Else
                        LoopPosition = NewSearchPosition + Len(TokenToFind)
                    End If

                Else
                    ' Same checks as the branch for position 1.
                    If Cydalio.Common.Constants.CommonRoutines.IsValidToken(StringToSearch, TokenToFind, NewSearchPosition) Then
                        FirstBrace = Cydalio.Common.Constants.CommonRoutines.CountTokens(Left$(StringToSearch, NewSearchPosition - 1), "(")
                        SecondBrace = Cydalio.Common.Constants.CommonRoutines.CountTokens(Left$(StringToSearch, NewSearchPosition - 1), ")")
                        FirstCurly = Cydalio.Common.Constants.CommonRoutines.CountTokens(Left$(StringToSearch, NewSearchPosition - 1), "{")
                        SecondCurly = Cydalio.Common.Constants.CommonRoutines.CountTokens(Left$(StringToSearch, NewSearchPosition - 1), "}")
                        FirstSquare = Cydalio.Common.Constants.CommonRoutines.CountTokens(Left$(StringToSearch, NewSearchPosition - 1), "[")
                        SecondSquare = Cydalio.Common.Constants.CommonRoutines.CountTokens(Left$(StringToSearch, NewSearchPosition - 1), "]")

                        If IgnoreQuotes Then
                            ApostropheCount = 2
                            QuoteCount = 2
                        Else
                            ApostropheCount = Cydalio.Common.Constants.CommonRoutines.CountTokens(Left$(StringToSearch, NewSearchPosition - 1), "'")
                            QuoteCount = Cydalio.Common.Constants.CommonRoutines.CountTokens(Left$(StringToSearch, NewSearchPosition - 1), """")
                        End If

                        If FindStandaloneToken Then
                            FoundBrace = (FirstBrace = SecondBrace)
                            FoundBrace = FoundBrace And (FirstCurly = SecondCurly)
                            FoundBrace = FoundBrace And (FirstSquare = SecondSquare)
                        Else
                            FoundBrace = (FirstSquare = SecondSquare)
                        End If

                        If FoundBrace Then
                            If (ApostropheCount Mod 2 = 0 And QuoteCount Mod 2 = 0) Then
                                If NewSearchPosition >= MinimumPosition Then
                                    Return NewSearchPosition
                                Else
                                    LoopPosition = NewSearchPosition + Len(TokenToFind)
                                End If
                            Else
                                LoopPosition = NewSearchPosition + Len(TokenToFind)
                            End If
                        Else
                            LoopPosition = NewSearchPosition + Len(TokenToFind)
                        End If
                    Else
                        LoopPosition = NewSearchPosition + Len(TokenToFind)
                    End If
                End If

            Loop

        Catch AnyErrorReturned As Exception
        End Try

        ' Reached when the loop condition fails before a match or when an exception was caught.
        Return 0
    End Function


    ''' <summary>
    ''' Find the number of times a pattern occurs in a search string.
    ''' </summary>
    ''' <param name="StringToSearch"></param>
    ''' <param name="TokenToFind"></param>
    ''' <returns></returns>
    Public Shared Function CountTokens(ByVal StringToSearch As String, ByVal TokenToFind As String) As Integer
        Dim DimensionTotals As Integer
        Dim tmpArray() As String

        ' Split cuts the text at every non-overlapping occurrence, so n occurrences give n + 1
        ' pieces.
        tmpArray = Split(StringToSearch, TokenToFind)
        ' The array bounds differ by one less than the piece count, which equals the number of
        ' occurrences: Split("a(b(c", "(") gives three pieces with bounds 0 and 2, so the count is
        ' 2.
        DimensionTotals = UBound(tmpArray) - LBound(tmpArray)

        ' Ensure a positive value (zero or above) is returned
        If DimensionTotals < 0 Then
            ' Keeps the result at zero or more if Split returns an array with no elements.
            DimensionTotals = 0
        End If

        Return DimensionTotals
    End Function

End Class
End Namespace
