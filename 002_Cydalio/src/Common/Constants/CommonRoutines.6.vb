' Helpers that examine and reshape CRLF-separated multi-line text. They locate a word and test its
' position with IsInRange, standardise and/or operators, join quoted values that were broken after
' an equals sign, and drop blank lines. They also decide whether a token sits after a comment
' marker, strip trailing characters and indent a line. The functions share no state; each takes a
' string and returns a new string or a Boolean, and most swallow any exception and return what
' they had built or a default. Option Compare Text makes =, <> and InStr calls without an explicit
' compare argument case-insensitive, while the Replace calls and the comment-marker InStr pass
' CompareMethod.Binary.
Option Compare Text

Namespace Common.Constants

    Partial Public Class CommonRoutines

        ' ****************************************************************************
        ' Purpose       : Checks if InputWord exists as a word in InputString
        ' ****************************************************************************
        Private Shared Function IsValidWord(ByVal InputString As String, ByVal InputWord As String, Optional ByVal StartPosition As Integer = 1) As Boolean

            ' Stays False unless every check below passes, and also when an exception is
            ' swallowed.
            Dim boolReturnValue As Boolean

            Try
                Dim intStartPosition As Integer
                Dim boolInBrackets As Boolean
                Dim boolInBraces As Boolean
                Dim boolInDoubleQuotes As Boolean
                Dim boolInSingleQuotes As Boolean
                Dim boolValidPosition As Boolean

                ' A StartPosition equal to the length still checks the last character. A
                ' StartPosition below 1 makes InStr throw, which ends in False.
                boolValidPosition = StartPosition <= Len(InputString)

                If boolValidPosition Then

                    ' Only the first occurrence at or after StartPosition is tested; a later
                    ' occurrence that would pass the range checks is never tried. The search is
                    ' case-insensitive under Option Compare Text.
                    intStartPosition = InStr(StartPosition, InputString, InputWord)
                    boolValidPosition = intStartPosition > 0

                    If boolValidPosition Then

                        ' All four IsInRange checks must return True, in turn, for the word's
                        ' position and length before the result is set; the first False stops the
                        ' chain.
                        boolInBraces = IsInRange(InputString, intStartPosition, Len(InputWord), "{", "}")

                        If boolInBraces Then

                            boolInBrackets = IsInRange(InputString, intStartPosition, Len(InputWord), "[", "]")

                            If boolInBrackets Then

                                boolInSingleQuotes = IsInRange(InputString, intStartPosition, Len(InputWord), "'", "'")

                                If boolInSingleQuotes Then

                                    boolInDoubleQuotes = IsInRange(InputString, intStartPosition, Len(InputWord), _
                                                                                         """", """")

                                    If boolInDoubleQuotes Then

                                        boolReturnValue = True

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            Catch ex As Exception

            End Try

            Return boolReturnValue

        End Function

        ''' <summary>
        ''' Takes an untyped argument that is converted with CStr; any exception returns the text as
        ''' transformed so far.
        ''' </summary>
        Private Shared Function FormatQuotedItems(ByVal InputString) As String

            Dim strTempString As String = ""

            Try

                Dim intFirstQuotePosition As Integer
                Dim intSecondQuotePosition As Integer
                Dim boolQuotesAreWithinAQuotedItem As Boolean
                Dim strPreLiteralText As String
                Dim strLiteral As String
                Dim strPostLiteralText As String
                Dim strSource As String
                Dim strDest As String

                strTempString = CStr(InputString)

                If Len(InputString) > 0 Then

                    'standardise the boolean operators.
                    strTempString = ReplaceIfToken(strTempString, "and", _
                                                    " AND ", True)

                    ' The single-word operators go to ReplaceIfToken before their two-word forms,
                    ' so the order of these four calls decides what the two-word calls are given.
                    strTempString = ReplaceIfToken(strTempString, "and not", _
                                                    " AND NOT ", True)

                    strTempString = ReplaceIfToken(strTempString, "or", _
                                                    " OR ", True)

                    strTempString = ReplaceIfToken(strTempString, "or not", _
                                                   " OR NOT ", True)

                    'items in single quotes: the opening quote goes up to the line of the equals sign,
                    'and the lines of the quoted item are joined.
                    strSource = "=" & vbCrLf & "'"

                    strDest = "= '" & vbCrLf

                    boolQuotesAreWithinAQuotedItem = True

                    ' Moving the opening quote up makes "= '" plus CRLF the marker the loop
                    ' searches for; the binary compare matches these exact characters.
                    strTempString = Replace(strTempString, strSource, strDest, 1, -1, CompareMethod.Binary)

                    While boolQuotesAreWithinAQuotedItem

                        ' For example "x =" CRLF "'ab" CRLF "cd'" CRLF "y" becomes "x = '" CRLF
                        ' "ab" CRLF "cd'" CRLF "y"; the marker is found at 3, the closing quote
                        ' plus CRLF at 14, the literal from 3 to 14 loses its line breaks and the
                        ' result is "x = 'abcd'" CRLF "y".
                        intFirstQuotePosition = InStr(1, strTempString, strDest)

                        If intFirstQuotePosition > 0 Then

                            strPreLiteralText = Left(strTempString, intFirstQuotePosition - 1)
                            ' The closing quote is searched for only after the whole marker, so
                            ' the opening quote is never taken as the close.
                            intSecondQuotePosition = InStr(intFirstQuotePosition + Len(strDest), strTempString, "'" & vbCrLf)
                            ' With no closing quote followed by a line break, the literal runs to
                            ' the end of the text and every remaining line break is removed.
                            If intSecondQuotePosition = 0 Then intSecondQuotePosition = Len(strTempString)
                            ' The text after the literal starts just after the closing quote, so
                            ' the line break that followed it is kept.
                            strPostLiteralText = Mid(strTempString, intSecondQuotePosition + 1)
                            strLiteral = Mid(strTempString, intFirstQuotePosition, intSecondQuotePosition - intFirstQuotePosition + 1)
                            strLiteral = Replace(strLiteral, vbCrLf, "")
                            ' Removing the marker's own line break is what stops the same position
                            ' from matching again on the next pass.
                            strTempString = strPreLiteralText & strLiteral & strPostLiteralText

                        Else

                            boolQuotesAreWithinAQuotedItem = False

                        End If

                    End While

                    'items in double quotes, the same way.
                    strSource = "=" & vbCrLf & """"

                    strDest = "= """ & vbCrLf

                    boolQuotesAreWithinAQuotedItem = True

                    strTempString = Replace(strTempString, strSource, strDest, 1, -1, CompareMethod.Binary)

                    ' Same joining loop as above, run after the single-quote pass.
                    While boolQuotesAreWithinAQuotedItem

                        intFirstQuotePosition = InStr(1, strTempString, strDest)

                        If intFirstQuotePosition > 0 Then

                            strPreLiteralText = Left(strTempString, intFirstQuotePosition - 1)
                            intSecondQuotePosition = InStr(intFirstQuotePosition + Len(strDest), strTempString, """" & vbCrLf)
                            If intSecondQuotePosition = 0 Then intSecondQuotePosition = Len(strTempString)
                            strPostLiteralText = Mid(strTempString, intSecondQuotePosition + 1)
                            strLiteral = Mid(strTempString, intFirstQuotePosition, intSecondQuotePosition - intFirstQuotePosition + 1)
                            strLiteral = Replace(strLiteral, vbCrLf, "")
                            strTempString = strPreLiteralText & strLiteral & strPostLiteralText

                        Else

                            boolQuotesAreWithinAQuotedItem = False

                        End If

                    End While

                End If

                Return strTempString

            Catch ex As Exception

            End Try

            Return strTempString

        End Function

        ''' <summary>
        ''' Splits only on CRLF, so a lone CR or LF stays inside its line.
        ''' </summary>
        Private Shared Function RemoveEmptyLines(ByVal InputString) As String

            Dim strSourceString As String = ""

            Try

                Dim intCounter As Integer
                Dim arrLines() As String

                arrLines = Split(InputString, vbCrLf)

                For intCounter = LBound(arrLines) To UBound(arrLines)

                    ' RTrim removes only spaces, so a line holding just a tab is kept. For example
                    ' "a" CRLF "  " CRLF "b" CRLF gives "a" CRLF "b".
                    If RTrim(arrLines(intCounter)) <> "" Then

                        strSourceString = strSourceString & arrLines(intCounter) & vbCrLf

                    End If

                Next

                'the last line gets no line break.
                If Right(strSourceString, Len(vbCrLf)) = vbCrLf Then

                    strSourceString = _
                        Left(strSourceString, Len(strSourceString) - (Len(vbCrLf)))

                End If

                Return strSourceString

            Catch ex As Exception

            End Try

            ' Returns the lines gathered so far if an exception occurs.
            Return strSourceString

        End Function

        ' ****************************************************************************
        ' Purpose       : Checks whether the currently selected token is a valid comment
        ' ****************************************************************************

        Private Shared Function _
                       IsValidComment(ByVal InputString As String, _
                                            ByVal MyStart As Integer, _
                                            ByVal MyEnd As Integer, _
                                            Optional ByVal MyCheckComment As String = "--") _
                                    As Boolean

            ' Neither flag is ever changed: a token line with the marker after its start ANDs in
            ' False, and any other token line ANDs in True.
            Dim boolMatchFoundInInitialRow As Boolean = True
            Dim boolMatchFoundInLastRow As Boolean = False
            Dim CollectionHayStack As New Cydalio.Common.Strings.StringCollection
            Dim StrToken As String = ""
            Dim CollectionNeedle As New Cydalio.Common.Strings.StringCollection

            Try

                Dim IntCounter As Integer
                Dim IntCheckComment As Integer
                Dim arrLines() As String
                Dim boolMatchFoundInMulti_s As Boolean

                ' The token starts one character before MyStart and is MyEnd minus MyStart
                ' characters long, so MyStart 5 and MyEnd 9 take characters 4 to 7. MyStart below
                ' 2 or MyEnd below MyStart makes Mid throw, which ends in False.
                StrToken = Mid(InputString, MyStart - 1, MyEnd - MyStart)

                arrLines = Split(InputString, vbCrLf)

                If arrLines Is Nothing Then

                    Return False

                End If

                If arrLines.Length <= 0 Then

                    Return False

                End If

                'collect the lines that are not empty.
                For IntCounter = arrLines.GetLowerBound(0) To arrLines.GetUpperBound(0)

                    If Trim(arrLines(IntCounter)) <> "" Then

                        CollectionHayStack.Add(arrLines(IntCounter))

                    End If

                Next

                ' Text made only of blank or space-only lines counts as a valid comment.
                If CollectionHayStack.Count = 0 Then

                    Return True

                End If

                'collect the lines that hold the token.
                For IntCounter = 0 To CollectionHayStack.Count - 1

                    ' String.Contains is case-sensitive, unlike the InStr calls under Option
                    ' Compare Text; an empty token matches every line.
                    If CollectionHayStack(IntCounter).Contains(StrToken) Then

                        CollectionNeedle.Add(CollectionHayStack(IntCounter))

                    End If

                Next

                If CollectionNeedle.Count = 0 Then

                    ' A token found on no line also gives True.
                    Return True

                End If

                boolMatchFoundInMulti_s = True

                'every line that holds the token must not have the comment marker after its start.
                For IntCounter = 0 To CollectionNeedle.Count - 1

                    IntCheckComment = 0

                    ' Only the first occurrence counts: "  x -- y" trims to "x -- y" with the
                    ' marker at 3, giving False, while "-- x -- y" has it at 1 and keeps True.
                    IntCheckComment = _
                         InStr(1, _
                               Trim(CollectionNeedle(IntCounter)), MyCheckComment, CompareMethod.Binary)

                    If IntCheckComment > 1 Then

                        boolMatchFoundInMulti_s = boolMatchFoundInMulti_s And boolMatchFoundInLastRow

                    Else

                        boolMatchFoundInMulti_s = boolMatchFoundInMulti_s And boolMatchFoundInInitialRow

                    End If

                Next

                Return boolMatchFoundInMulti_s

            Catch ex As Exception

            End Try

            Return False

        End Function

        ''' <summary>
        ''' Removes, for each character of MyTokenToStrip in order, every copy of it from the end,
        ''' without going back to earlier characters: "x;.;" with ";." loses ";" then "." and
        ''' returns "x;".
        ''' </summary>
        Public Shared Function StripTrailingTokens(ByVal MyInputString As String, ByVal MyTokenToStrip As String) As String

            Dim intCounter As Integer
            Dim strTempString As String

            strTempString = MyInputString

            If Len(MyInputString) > 0 Then

                For intCounter = 1 To Len(MyTokenToStrip)

                    ' Comparing Asc codes is not affected by Option Compare Text, so stripping is
                    ' case-sensitive; the length check stops the loop once the string is empty.
                    While Len(strTempString) > 0 AndAlso Asc(Right(strTempString, 1)) = Asc(Mid(MyTokenToStrip, intCounter, 1))

                        strTempString = Mid(strTempString, 1, Len(strTempString) - 1)

                    End While

                Next

            End If

            Return strTempString

        End Function

        ''' <summary>
        ''' Prefixes three spaces unless the text already starts with three; text that is empty or
        ''' all spaces is returned unchanged. Two leading spaces are not enough, so "  x" becomes
        ''' five spaces followed by x.
        ''' </summary>
        Public Shared Function AppendLeadingSpaces(ByVal MyInputString As String) As String

            AppendLeadingSpaces = MyInputString

            If Len(RTrim(MyInputString)) > 0 Then

                If Left(MyInputString, Len("   ")) <> "   " Then

                    AppendLeadingSpaces = "   " & MyInputString

                End If

            End If

        End Function

    End Class

End Namespace
