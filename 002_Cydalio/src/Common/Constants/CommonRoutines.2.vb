' Cleans up MDX query text with three shared routines built on the classic VB string functions,
' which use 1-based positions. IsValidToken tells whether a keyword at a given position stands
' alone between delimiter characters. OptimizeMdxCommand normalizes line breaks and indentation.
' RemoveMDXComments strips block, "//" and "--" comments, and asks IsValidComment whether a line
' marker really starts a comment. The routines share no state, so they can be called in any order.
Namespace Common.Constants
    Partial Public Class CommonRoutines

#Region " SharedMDXRoutines "

        ''' <summary>
        ''' The trimmed slice is compared case-insensitively, then a delimiter (CR, LF, tab, space,
        ''' closing brace, bracket or parenthesis, apostrophe, comma) is required on each side.
        ''' Example: in "SELECT x FROM y" the token "FROM" at position 10 has spaces at 9 and 14, so
        ''' it is valid; in "XFROM y" at position 2 the "X" rejects it. A mismatch, or a position
        ''' below 1 that makes Mid throw into the empty Catch, leaves the default False.
        ''' </summary>
        Public Shared Function IsValidToken(ByVal StringToSearch As String, ByVal TokenToFind As String, ByVal myTokenPosition As Integer) As Boolean
            Dim previous_token As String
            Dim after_token As String
            Dim PrevChar As String
            Dim NextChar As String
            Dim IsFound As Boolean = True
            Try
                Dim compare_token As String = UCase(Trim(Mid(StringToSearch, myTokenPosition, Len(TokenToFind))))
                If compare_token = UCase(TokenToFind) Then
                    'The character before the token must be a delimiter
                    If myTokenPosition > 1 Then
                        previous_token = Mid(StringToSearch, myTokenPosition - 1, 1)
                        PrevChar = previous_token
                        If PrevChar = vbCr OrElse PrevChar = vbLf OrElse PrevChar = vbTab OrElse PrevChar = " " OrElse PrevChar = "}" OrElse PrevChar = "]" OrElse PrevChar = ")" OrElse PrevChar = "'" OrElse PrevChar = "," Then
                            IsValidToken = True
                        Else
                            IsValidToken = False
                            Exit Function
                        End If
                    Else
                        ' At position 1 nothing precedes the token, so only the following
                        ' character is tested.
                        IsValidToken = True
                    End If

                    'The character after the token must be a delimiter
                    after_token = Mid(StringToSearch, myTokenPosition + Len(TokenToFind), 1)
                    NextChar = after_token
                    If NextChar = vbCr OrElse NextChar = vbLf OrElse NextChar = vbTab OrElse NextChar = " " OrElse NextChar = "}" OrElse NextChar = "]" OrElse NextChar = ")" OrElse NextChar = "'" OrElse NextChar = "," Then
                        IsValidToken = IsValidToken And IsFound
                    Else
                        IsValidToken = False
                    End If
                End If
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' Example: "A|" &amp; vbTab &amp; "B||C" becomes "A", "   B", blank line, "C"; the blank
        ''' line is collapsed and the indent stripped, leaving "A", "B" and "C" on three lines.
        ''' Empty or Nothing input is returned as given.
        ''' </summary>
        Public Shared Function OptimizeMdxCommand(ByVal MyInputString As String) As String
            Dim x As Integer
            Dim MyOutputString As String = String.Empty

            Try
                MyOutputString = MyInputString
                If Len(MyOutputString) > 0 Then
                    'I want replace the "|" with line feed char. (Multiple line formatting)
                    MyOutputString = Replace(MyOutputString, "|", vbCrLf)
                    MyOutputString = Replace(MyOutputString, vbTab, "   ")
                    MyOutputString = Trim(MyOutputString)

                    While True
                        ' Replace works on non-overlapping pairs, so a run of three or more line
                        ' breaks leaves doubles behind and the loop repeats until InStr finds
                        ' none. The next loop likewise removes one leading space per line per
                        ' pass.
                        x = InStr(1, MyOutputString, vbCrLf & vbCrLf, CompareMethod.Text)
                        If x > 0 Then
                            MyOutputString = Replace(MyOutputString, vbCrLf & vbCrLf, vbCrLf)
                            MyOutputString = Trim(MyOutputString)
                        Else
                            Exit While
                        End If
                    End While

                    While True
                        x = InStr(1, MyOutputString, vbCrLf & " ", CompareMethod.Text)
                        If x > 0 Then
                            MyOutputString = Replace(MyOutputString, vbCrLf & " ", vbCrLf)
                            MyOutputString = Trim(MyOutputString)
                        Else
                            Exit While
                        End If
                    End While

                    ' Trim only removes spaces, so one CRLF is cut from each end here.
                    If Left(MyOutputString, Len(vbCrLf)) = vbCrLf Then MyOutputString = Mid(MyOutputString, Len(vbCrLf) + 1)
                    If Right(MyOutputString, Len(vbCrLf)) = vbCrLf Then MyOutputString = Mid(MyOutputString, 1, Len(MyOutputString) - Len(vbCrLf))
                End If
                Return MyOutputString
            Catch ex As Exception
            Finally
                ' If a step throws, the empty Catch swallows it and this assignment returns the
                ' text as far as it had been processed.
                OptimizeMdxCommand = MyOutputString
            End Try
        End Function

        ''' <summary>
        ''' Block comments are cut first, without consulting IsValidComment. A "//" or "--" marker
        ''' is cut only when IsValidComment accepts the span from the marker to the line break.
        ''' Otherwise the search resumes at that line break.
        ''' </summary>
        Public Shared Function RemoveMDXComments(ByVal MDXCommand As String) As String
            Dim X, Y As Integer
            Dim WorkCommand As String
            Dim Start_Pos As Integer
            Dim Use_Dash_Delims, Use_Slash_Delims As Boolean

            Start_Pos = 0
            WorkCommand = MDXCommand

            'Search for block comments and remove them up to the end of comment
            Start_Pos = 1
            Y = 1
            ' Y doubles as the loop flag. It is reset to 1 on each pass, so the loop ends only
            ' when no opening marker remains.
            While Y > 0
                X = 0
                Y = 1
                X = InStr(Start_Pos, WorkCommand, "/*")
                If X > 0 Then
                    Y = InStr(X + Len("/*") - 1, WorkCommand, "*/")
                    If Y > 0 Then
                        WorkCommand = Left(WorkCommand, X - 1) & Mid(WorkCommand, Y + Len("*/"))
                    Else
                        WorkCommand = Left(WorkCommand, X - 1)
                    End If
                Else
                    Y = 0
                End If
            End While

            'Search for "//" comments
            Start_Pos = 1
            Y = 1
            While Y > 0
                X = 0
                Y = 1
                X = InStr(Start_Pos, WorkCommand, "//")
                If X > 0 Then
                    ' Y points at the CR, so cutting through Y+2 removes the comment with its line
                    ' break and joins the next line to the text before the marker. Each removal
                    ' also appends one space at the end of the whole command.
                    Y = InStr(X + Len("//") - 1, WorkCommand, vbCrLf)
                    If Y > 0 Then
                        Use_Slash_Delims = IsValidComment(WorkCommand, X, Y, "//")
                        If Use_Slash_Delims Then
                            WorkCommand = Left(WorkCommand, X - 1) & Mid(WorkCommand, Y + Len(vbCrLf)) & " "
                        Else
                            ' Resuming at the line break keeps the rejected marker from being
                            ' found again. Once that position reaches the end of the text, the
                            ' pass stops.
                            Start_Pos = Y
                            If Start_Pos >= Len(WorkCommand) Then Exit While
                        End If
                    Else
                        Y = InStr(X + Len("//") - 1, WorkCommand, vbLf)
                        If Y > 0 Then
                            Use_Slash_Delims = IsValidComment(WorkCommand, X, Y, "//")
                            If Use_Slash_Delims Then
                                WorkCommand = Left(WorkCommand, X - 1) & Mid(WorkCommand, Y + Len(Chr(10))) & " "
                            Else
                                Start_Pos = Y
                                If Start_Pos >= Len(WorkCommand) Then Exit While
                            End If
                        Else
                            ' With no line break after the marker, the rest of the text is dropped
                            ' when it is a comment, and Y stays 0, ending the loop.
                            Use_Slash_Delims = IsValidComment(WorkCommand, X, Len(WorkCommand) + 1, "//")
                            If Use_Slash_Delims Then WorkCommand = Left(WorkCommand, X - 1)
                        End If
                    End If
                Else
                    Y = 0
                End If
            End While

            'Search for "--" comments
            Y = 1
            Start_Pos = 1
            ' Same scheme as the "//" pass. Example: in "a -- c" & vbCrLf & "b" the marker is at 3
            ' and the CR at 7, so an accepted comment leaves "a b ".
            While Y > 0
                X = 0
                Y = 1
                X = InStr(Start_Pos, WorkCommand, "--")
                If X > 0 Then
                    Y = InStr(X + Len("--") - 1, WorkCommand, vbCrLf)
                    If Y > 0 Then
                        Use_Dash_Delims = IsValidComment(WorkCommand, X, Y, "--")
                        If Use_Dash_Delims Then
                            WorkCommand = Left(WorkCommand, X - 1) & Mid(WorkCommand, Y + Len(vbCrLf)) & " "
                        Else
                            Start_Pos = Y
                            If Start_Pos >= Len(WorkCommand) Then Exit While
                        End If
                    Else
                        Y = InStr(X + Len("--") - 1, WorkCommand, vbLf)
                        If Y > 0 Then
                            Use_Dash_Delims = IsValidComment(WorkCommand, X, Y, "--")
                            If Use_Dash_Delims Then
                                WorkCommand = Left(WorkCommand, X - 1) & Mid(WorkCommand, Y + Len(Chr(10))) & " "
                            Else
                                Start_Pos = Y
                                If Start_Pos >= Len(WorkCommand) Then Exit While
                            End If
                        Else
                            Use_Dash_Delims = IsValidComment(WorkCommand, X, Len(WorkCommand) + 1, "--")
                            If Use_Dash_Delims Then WorkCommand = Left(WorkCommand, X - 1)
                        End If
                    End If
                Else
                    Y = 0
                End If
            End While

            'Collapse triple line breaks left behind by the removed comments
            X = 1
            While X > 0
                ' Each Replace pass turns non-overlapping triples into pairs, so longer runs of
                ' line breaks need repeated passes.
                X = InStr(WorkCommand, vbCrLf & vbCrLf & vbCrLf)
                If X > 0 Then
                    WorkCommand = Replace(WorkCommand, vbCrLf & vbCrLf & vbCrLf, vbCrLf & vbCrLf)
                Else
                    X = 0
                End If
            End While

            Return WorkCommand
        End Function

#End Region

    End Class
End Namespace
