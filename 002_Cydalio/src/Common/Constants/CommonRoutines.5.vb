' Reformats an MDX-style query text into a vertical layout with one token or clause per line, then
' indents it by bracket depth. FormatTabCharacters works on one string that is split into a line
' array and joined back several times. Each pass relies on the line shapes made by the pass before
' it. Brackets and clause keywords are moved onto their own lines first, ON AXIS pieces and lone
' commas are merged next, and indentation runs last. Two helpers whose code is not shown here are
' called along the way, and their output is used as it comes back.
Namespace Common.Constants

    Partial Public Class CommonRoutines

#Region " Code Formatting"

        ''' <summary>
        ''' Returns an empty string for blank input; otherwise returns the reformatted text joined
        ''' with CRLF, with four spaces per indent level. InputString has no declared type, so it is
        ''' converted with CStr before any string work.
        ''' </summary>
        Private Shared Function FormatTabCharacters(ByVal InputString) As String
            Dim Count As Integer
            Dim MergeCount As Integer
            Dim ArrLines() As String
            Dim JustClosed As Boolean
            Dim JustOpened As Boolean
            Dim JoinedStr As String
            Dim TabCount As Integer
            Dim strWordForCase As String
            Dim StrippedLine As String

            ' Input that is empty or only spaces trims to length 0 and returns early, before any
            ' split or join happens.
            If Len(Trim(InputString)) = 0 Then
                Return ""
            End If

            JoinedStr = CStr(InputString)

            ' The loop repeats until no CRLF pair is left, because one Replace can still leave
            ' pairs behind. For example, three breaks in a row become two after the first Replace
            ' and one after the second.
            Count = InStr(1, JoinedStr, vbCrLf & vbCrLf, CompareMethod.Text)
            Do While Count > 0
                JoinedStr = Replace(JoinedStr, vbCrLf & vbCrLf, vbCrLf)
                Count = InStr(1, JoinedStr, vbCrLf & vbCrLf, CompareMethod.Text)
            Loop

            ' Line breaks become "|" so that Split can cut on one character. As a result, any "|"
            ' already in the input also becomes a line boundary here and in the later splits on
            ' "|".
            JoinedStr = Replace(JoinedStr, vbCrLf, "|")
            ArrLines = Split(JoinedStr, "|")

            ' First pass over each source line: it removes tabs and puts every bracket on its own
            ' line by surrounding it with CRLFs. These CRLFs stay inside the array element until
            ' the CRLF join and split further down.
            For Count = LBound(ArrLines) To UBound(ArrLines)
                ArrLines(Count) = Trim(Replace(ArrLines(Count), vbTab, ""))
                ArrLines(Count) = Trim(Replace(ArrLines(Count), vbCrLf, ""))

                ' A "(" is moved onto its own line unless the same line holds both "[" and "(", or
                ' the previous element ends with "[". For example, "[A (B)]" keeps its "(". The
                ' previous element has already been rewritten earlier in this loop, so its last
                ' character is checked after its own brackets were moved. The first line has no
                ' previous element, so its "(" is always moved.
                If Count > LBound(ArrLines) Then
                    If Not (InStr(1, ArrLines(Count), "[", CompareMethod.Text) > 0 And InStr(1, ArrLines(Count), "(", CompareMethod.Text) > 0) Then
                        If Not (Right(ArrLines(Count - 1), 1) = "[") Then
                            ArrLines(Count) = Trim(Replace(ArrLines(Count), "(", vbCrLf & "(" & vbCrLf))
                        End If
                    End If
                Else
                    ArrLines(Count) = Trim(Replace(ArrLines(Count), "(", vbCrLf & "(" & vbCrLf))
                End If

                ' This mirrors the "(" rule for ")". The test here looks at the next element,
                ' which this loop has not yet trimmed or stripped of tabs. A leading tab or space
                ' on that element therefore stops its "]" from matching. The last line has no next
                ' element, so its ")" is always moved.
                If Count < UBound(ArrLines) Then
                    If Not (InStr(1, ArrLines(Count), "[", CompareMethod.Text) > 0 And InStr(1, ArrLines(Count), "(", CompareMethod.Text) > 0) Then
                        If Not (Left(ArrLines(Count + 1), 1) = "]") Then
                            ArrLines(Count) = Trim(Replace(ArrLines(Count), ")", vbCrLf & ")" & vbCrLf))
                        End If
                    End If
                Else
                    ArrLines(Count) = Trim(Replace(ArrLines(Count), ")", vbCrLf & ")" & vbCrLf))
                End If

                ' Braces are always moved onto their own lines, whatever "[" appears on the line.
                ArrLines(Count) = Trim(Replace(ArrLines(Count), "{", vbCrLf & "{" & vbCrLf))
                ArrLines(Count) = Trim(Replace(ArrLines(Count), "}", vbCrLf & "}" & vbCrLf))
            Next

            ' Because no element contains "|", joining and splitting on "|" gives back the same
            ' array. Each element still holds the CRLFs added above, so the next pass sees one
            ' source line that may span several output lines.
            JoinedStr = Join(ArrLines, "|")
            ArrLines = Split(JoinedStr, "|")

            ' Second pass: it upper-cases the clause words WITH, SET, MEMBER, AS, CELL
            ' CALCULATION, FOR and CONDITION and puts line breaks around them. It handles four
            ' cases in order: the word surrounded by spaces, the word at the start, the word at
            ' the end, and an element that is just the word.
            For Count = LBound(ArrLines) To UBound(ArrLines)
                ArrLines(Count) = Trim(ArrLines(Count))

                If Left(ArrLines(Count), 1) = "/" Then
                    ArrLines(Count) = "/" & vbCrLf & Mid(ArrLines(Count), 2)
                End If

                ArrLines(Count) = Trim(ArrLines(Count))

                ' IsValidWord decides, with a third argument of 1, whether the spaced word counts.
                ' When it does, CompareMethod.Text makes Replace ignore case, so " with " and "
                ' With " both become " WITH ". WITH gets a break only after it, while the other
                ' words get breaks on both sides. For example, "x as y" becomes "x", " AS ", "y"
                ' on three lines.
                If IsValidWord(ArrLines(Count), " with ", 1) Then
                    ArrLines(Count) = Replace(ArrLines(Count), " with ", " WITH " & vbCrLf, 1, -1, CompareMethod.Text)
                End If
                If IsValidWord(ArrLines(Count), " set ", 1) Then
                    ArrLines(Count) = Replace(ArrLines(Count), " set ", vbCrLf & " SET " & vbCrLf, 1, -1, CompareMethod.Text)
                End If
                If IsValidWord(ArrLines(Count), " member ", 1) Then
                    ArrLines(Count) = Replace(ArrLines(Count), " member ", vbCrLf & " MEMBER " & vbCrLf, 1, -1, CompareMethod.Text)
                End If
                If IsValidWord(ArrLines(Count), " as ", 1) Then
                    ArrLines(Count) = Replace(ArrLines(Count), " as ", vbCrLf & " AS " & vbCrLf, 1, -1, CompareMethod.Text)
                End If
                If IsValidWord(ArrLines(Count), " cell calculation ", 1) Then
                    ArrLines(Count) = Replace(ArrLines(Count), " cell calculation ", vbCrLf & " CELL CALCULATION " & vbCrLf, 1, -1, CompareMethod.Text)
                End If
                If IsValidWord(ArrLines(Count), " for ", 1) Then
                    ArrLines(Count) = Replace(ArrLines(Count), " for ", vbCrLf & " FOR " & vbCrLf, 1, -1, CompareMethod.Text)
                End If
                If IsValidWord(ArrLines(Count), " condition ", 1) Then
                    ArrLines(Count) = Replace(ArrLines(Count), " condition ", vbCrLf & " CONDITION " & vbCrLf, 1, -1, CompareMethod.Text)
                End If

                ' The start-of-element test checks only the first letters, but the Replace that
                ' follows changes every "keyword " in the element, ignoring case. For example,
                ' "Set [x] as y" starts with SET and becomes a break, "SET", a break, then "[x] as
                ' y". The trailing space in the search text means a word like "SETTINGS" is tested
                ' but not changed, since "set " is not in it.
                If Len(ArrLines(Count)) >= Len("WITH") Then
                    If UCase(Left(ArrLines(Count), Len("WITH"))) = "WITH" Then
                        ArrLines(Count) = Replace(ArrLines(Count), "with ", "WITH" & vbCrLf, 1, -1, CompareMethod.Text)
                    End If
                End If
                If Len(ArrLines(Count)) >= Len("SET") Then
                    If UCase(Left(ArrLines(Count), Len("SET"))) = "SET" Then
                        ArrLines(Count) = Replace(ArrLines(Count), "set ", vbCrLf & "SET" & vbCrLf, 1, -1, CompareMethod.Text)
                    End If
                End If
                If Len(ArrLines(Count)) >= Len("MEMBER") Then
                    If UCase(Left(ArrLines(Count), Len("MEMBER"))) = "MEMBER" Then
                        ArrLines(Count) = Replace(ArrLines(Count), "member ", vbCrLf & "MEMBER" & vbCrLf, 1, -1, CompareMethod.Text)
                    End If
                End If
                If Len(ArrLines(Count)) >= Len("AS") Then
                    If UCase(Left(ArrLines(Count), Len("AS"))) = "AS" Then
                        ArrLines(Count) = Replace(ArrLines(Count), "as ", vbCrLf & "AS " & vbCrLf, 1, -1, CompareMethod.Text)
                    End If
                End If
                If Len(ArrLines(Count)) >= Len("CELL CALCULATION") Then
                    If UCase(Left(ArrLines(Count), Len("CELL CALCULATION"))) = "CELL CALCULATION" Then
                        ArrLines(Count) = Replace(ArrLines(Count), "cell calculation ", vbCrLf & "CELL CALCULATION" & vbCrLf, 1, -1, CompareMethod.Text)
                    End If
                End If
                If Len(ArrLines(Count)) >= Len("FOR") Then
                    If UCase(Left(ArrLines(Count), Len("FOR"))) = "FOR" Then
                        ArrLines(Count) = Replace(ArrLines(Count), "for ", vbCrLf & "FOR " & vbCrLf, 1, -1, CompareMethod.Text)
                    End If
                End If
                If Len(ArrLines(Count)) >= Len("CONDITION") Then
                    If UCase(Left(ArrLines(Count), Len("CONDITION"))) = "CONDITION" Then
                        ArrLines(Count) = Replace(ArrLines(Count), "condition ", vbCrLf & "CONDITION " & vbCrLf, 1, -1, CompareMethod.Text)
                    End If
                End If

                ' When the element ends in a keyword, the last keyword length plus one characters
                ' (the space and the word) are replaced and the text before them is kept. For
                ' example, "x member" (8 characters) keeps "x" and turns " member" into " MEMBER"
                ' with breaks on both sides. For "offset", the last four characters are "fset",
                ' which holds no " set", so the element is unchanged.
                If Len(ArrLines(Count)) > Len("WITH") Then
                    If UCase(Right(ArrLines(Count), Len("WITH"))) = "WITH" Then
                        ArrLines(Count) = Left(ArrLines(Count), Len(ArrLines(Count)) - Len(" with")) & Replace(Right(ArrLines(Count), Len(" with")), " with", " WITH" & vbCrLf, 1, -1, CompareMethod.Text)
                    End If
                End If
                If Len(ArrLines(Count)) > Len("SET") Then
                    If UCase(Right(ArrLines(Count), Len("SET"))) = "SET" Then
                        ArrLines(Count) = Left(ArrLines(Count), Len(ArrLines(Count)) - Len(" set")) & Replace(Right(ArrLines(Count), Len(" set")), " set", vbCrLf & " SET" & vbCrLf, 1, -1, CompareMethod.Text)
                    End If
                End If
                If Len(ArrLines(Count)) > Len("MEMBER") Then
                    If UCase(Right(ArrLines(Count), Len("MEMBER"))) = "MEMBER" Then
                        ArrLines(Count) = Left(ArrLines(Count), Len(ArrLines(Count)) - Len(" member")) & Replace(Right(ArrLines(Count), Len(" member")), " member", vbCrLf & " MEMBER" & vbCrLf, 1, -1, CompareMethod.Text)
                    End If
                End If
                If Len(ArrLines(Count)) > Len("AS") Then
                    If UCase(Right(ArrLines(Count), Len("AS"))) = "AS" Then
                        ArrLines(Count) = Left(ArrLines(Count), Len(ArrLines(Count)) - Len(" as")) & Replace(Right(ArrLines(Count), Len(" as")), " as", vbCrLf & " AS" & vbCrLf, 1, -1, CompareMethod.Text)
                    End If
                End If
                If Len(ArrLines(Count)) > Len("CELL CALCULATION") Then
                    If UCase(Right(ArrLines(Count), Len("CELL CALCULATION"))) = "CELL CALCULATION" Then
                        ArrLines(Count) = Left(ArrLines(Count), Len(ArrLines(Count)) - Len(" cell calculation")) & Replace(Right(ArrLines(Count), Len(" cell calculation")), " cell calculation", vbCrLf & " CELL CALCULATION" & vbCrLf, 1, -1, CompareMethod.Text)
                    End If
                End If
                If Len(ArrLines(Count)) > Len("FOR") Then
                    If UCase(Right(ArrLines(Count), Len("FOR"))) = "FOR" Then
                        ArrLines(Count) = Left(ArrLines(Count), Len(ArrLines(Count)) - Len(" for")) & Replace(Right(ArrLines(Count), Len(" for")), " for", vbCrLf & " FOR" & vbCrLf, 1, -1, CompareMethod.Text)
                    End If
                End If
                If Len(ArrLines(Count)) > Len("CONDITION") Then
                    If UCase(Right(ArrLines(Count), Len("CONDITION"))) = "CONDITION" Then
                        ArrLines(Count) = Left(ArrLines(Count), Len(ArrLines(Count)) - Len(" condition")) & Replace(Right(ArrLines(Count), Len(" condition")), " condition", vbCrLf & " CONDITION" & vbCrLf, 1, -1, CompareMethod.Text)
                    End If
                End If

                ' These loops strip spaces only from the two ends of the element, so spaces next
                ' to the inner CRLFs added above stay until the later per-line Trim.
                Do While Left(ArrLines(Count), 1) = " "
                    ArrLines(Count) = Mid(ArrLines(Count), 2)
                Loop

                Do While Right(ArrLines(Count), 1) = " "
                    ArrLines(Count) = Left(ArrLines(Count), Len(ArrLines(Count)) - 1)
                Loop

                ArrLines(Count) = Trim(ArrLines(Count))

                ' An element that is only a keyword, in any case, is upper-cased and wrapped in
                ' breaks, so "set" becomes a break, "SET", and a break. WITH gets a break only
                ' after it.
                If UCase(ArrLines(Count)) = "WITH" Then
                    ArrLines(Count) = Replace(ArrLines(Count), "with", "WITH" & vbCrLf, 1, -1, CompareMethod.Text)
                End If
                If UCase(ArrLines(Count)) = "SET" Then
                    ArrLines(Count) = Replace(ArrLines(Count), "set", vbCrLf & "SET" & vbCrLf, 1, -1, CompareMethod.Text)
                End If
                If UCase(ArrLines(Count)) = "MEMBER" Then
                    ArrLines(Count) = Replace(ArrLines(Count), "member", vbCrLf & "MEMBER" & vbCrLf, 1, -1, CompareMethod.Text)
                End If
                If UCase(ArrLines(Count)) = "AS" Then
                    ArrLines(Count) = Replace(ArrLines(Count), "as", vbCrLf & "AS" & vbCrLf, 1, -1, CompareMethod.Text)
                End If
                If UCase(ArrLines(Count)) = "CELL CALCULATION" Then
                    ArrLines(Count) = Replace(ArrLines(Count), "cell calculation", vbCrLf & "CELL CALCULATION" & vbCrLf, 1, -1, CompareMethod.Text)
                End If
                If UCase(ArrLines(Count)) = "FOR" Then
                    ArrLines(Count) = Replace(ArrLines(Count), "for", vbCrLf & "FOR" & vbCrLf, 1, -1, CompareMethod.Text)
                End If
                If UCase(ArrLines(Count)) = "CONDITION" Then
                    ArrLines(Count) = Replace(ArrLines(Count), "condition", vbCrLf & "CONDITION" & vbCrLf, 1, -1, CompareMethod.Text)
                End If
            Next

            ' Joining with CRLF turns the inner breaks into real lines. The wrapping above often
            ' puts two breaks next to each other, so doubled breaks are collapsed again with the
            ' same repeat-until-none loop used at the start.
            JoinedStr = Join(ArrLines, vbCrLf)

            Count = InStr(1, JoinedStr, vbCrLf & vbCrLf, CompareMethod.Text)
            Do While Count > 0
                JoinedStr = Replace(JoinedStr, vbCrLf & vbCrLf, vbCrLf)
                Count = InStr(1, JoinedStr, vbCrLf & vbCrLf, CompareMethod.Text)
            Loop

            ' The text goes through taFQEkGK4MiGkrNOsQV before it is split into true single lines.
            ' The passes after this work on whatever that call returns.
            JoinedStr = taFQEkGK4MiGkrNOsQV(JoinedStr)
            ArrLines = Split(JoinedStr, vbCrLf)

            ' From here on, each element is one line with no inner CRLF. Each line is trimmed, so
            ' the exact-match tests in the merge and indent passes compare text with no
            ' surrounding spaces.
            For Count = LBound(ArrLines) To UBound(ArrLines)
                ArrLines(Count) = Trim(ArrLines(Count))

                If Len(ArrLines(Count)) = Len("WITH") Then
                    If UCase(Left(ArrLines(Count), Len("WITH"))) = "WITH" Then
                        ArrLines(Count) = Replace(ArrLines(Count), "with ", "WITH" & vbCrLf, 1, -1, CompareMethod.Text)
                    End If
                End If
                If Len(ArrLines(Count)) = Len("SET") Then
                    If UCase(Left(ArrLines(Count), Len("SET"))) = "SET" Then
                        ArrLines(Count) = Replace(ArrLines(Count), "set ", vbCrLf & "SET" & vbCrLf, 1, -1, CompareMethod.Text)
                    End If
                End If
                If Len(ArrLines(Count)) = Len("MEMBER") Then
                    If UCase(Left(ArrLines(Count), Len("MEMBER"))) = "MEMBER" Then
                        ArrLines(Count) = Replace(ArrLines(Count), "member ", vbCrLf & "MEMBER" & vbCrLf, 1, -1, CompareMethod.Text)
                    End If
                End If
                If Len(ArrLines(Count)) = Len("AS") Then
                    If UCase(Left(ArrLines(Count), Len("AS"))) = "AS" Then
                        ArrLines(Count) = Replace(ArrLines(Count), "as ", vbCrLf & "AS " & vbCrLf, 1, -1, CompareMethod.Text)
                    End If
                End If
                If Len(ArrLines(Count)) = Len("CELL CALCULATION") Then
                    If UCase(Left(ArrLines(Count), Len("CELL CALCULATION"))) = "CELL CALCULATION" Then
                        ArrLines(Count) = Replace(ArrLines(Count), "cell calculation ", vbCrLf & "CELL CALCULATION" & vbCrLf, 1, -1, CompareMethod.Text)
                    End If
                End If
                If Len(ArrLines(Count)) = Len("FOR") Then
                    If UCase(Left(ArrLines(Count), Len("FOR"))) = "FOR" Then
                        ArrLines(Count) = Replace(ArrLines(Count), "for ", vbCrLf & "FOR " & vbCrLf, 1, -1, CompareMethod.Text)
                    End If
                End If
                If Len(ArrLines(Count)) = Len("CONDITION") Then
                    If UCase(Left(ArrLines(Count), Len("CONDITION"))) = "CONDITION" Then
                        ArrLines(Count) = Replace(ArrLines(Count), "condition ", vbCrLf & "CONDITION " & vbCrLf, 1, -1, CompareMethod.Text)
                    End If
                End If
            Next

            ' Join and split again so that any breaks added in the loop above become separate
            ' elements.
            JoinedStr = Join(ArrLines, vbCrLf)
            ArrLines = Split(JoinedStr, vbCrLf)

            ' Merge pass. A line equal to "ON AXIS", in any case, is joined to the next three
            ' lines. For example, "ON AXIS", "(", "1", ")" become "ON AXIS(1)", because the first
            ' pass split the brackets out. A fourth line that is exactly "," is added too, giving
            ' "ON AXIS(1),". The absorbed lines are set to "" rather than removed, so the array
            ' length does not change.
            For Count = LBound(ArrLines) To UBound(ArrLines)
                If UCase(ArrLines(Count)) = "ON AXIS" AndAlso Count + 3 <= UBound(ArrLines) Then
                    For MergeCount = 0 To 127
                        If Count + 4 <= UBound(ArrLines) AndAlso ArrLines(Count + 4) = "," Then
                            ' The merged text keeps the original letter case of each piece. The
                            ' indent pass compares exactly, so it only recognises the result when
                            ' "ON AXIS" was written in upper case.
                            ArrLines(Count) = ArrLines(Count) & ArrLines(Count + 1) & ArrLines(Count + 2) & ArrLines(Count + 3) & ArrLines(Count + 4)
                            ArrLines(Count + 1) = ""
                            ArrLines(Count + 2) = ""
                            ArrLines(Count + 3) = ""
                            ArrLines(Count + 4) = ""
                        Else
                            ArrLines(Count) = ArrLines(Count) & ArrLines(Count + 1) & ArrLines(Count + 2) & ArrLines(Count + 3)
                            ArrLines(Count + 1) = ""
                            ArrLines(Count + 2) = ""
                            ArrLines(Count + 3) = ""
                        End If
                    Next
                ElseIf ArrLines(Count) = "," Then
                    ArrLines(Count - 1) = ArrLines(Count - 1) & ArrLines(Count)
                    ArrLines(Count) = ""
                End If
            Next

            JoinedStr = Join(ArrLines, vbCrLf)
            TabCount = 0
            ' This is the depth state for the indent pass. TabCount is the current level, and
            ' JustOpened and JustClosed record whether the last bracket line was an opener or a
            ' closer. A clause line clears both flags, and any other line clears JustOpened.
            JustOpened = False
            JustClosed = False
            ArrLines = Split(JoinedStr, vbCrLf)

            ' The indent pass runs only when there are at least two lines. The loop starts at the
            ' second element, so the first line is never indented.
            If UBound(ArrLines) > LBound(ArrLines) Then
                For Count = LBound(ArrLines) + 1 To UBound(ArrLines)
                    strWordForCase = ArrLines(Count)

                    ' A closer lowers the depth unless it comes straight after an opener. For
                    ' example, "x", "(", "a", ")" indents "(" and "a" by one level and puts ")"
                    ' back at level 0. Blank lines left by the merge pass are not brackets, so
                    ' they clear JustOpened.
                    If strWordForCase = ")" OrElse strWordForCase = ")," OrElse strWordForCase = "}" OrElse strWordForCase = "}," Then
                        If Not JustOpened Then
                            TabCount = TabCount - 1
                        End If
                        JustOpened = False
                        JustClosed = True
                    ElseIf strWordForCase = "(" OrElse strWordForCase = "(," OrElse strWordForCase = "{" OrElse strWordForCase = "{," Then
                        If Not JustClosed Then
                            TabCount = TabCount + 1
                        End If
                        JustOpened = True
                        JustClosed = False
                    ElseIf strWordForCase = "WITH" OrElse strWordForCase = "MEMBER" OrElse strWordForCase = "SET" OrElse
                        strWordForCase = "SELECT" OrElse strWordForCase = "FROM" OrElse strWordForCase = "WHERE" OrElse
                        strWordForCase = "CELL PROPERTIES" OrElse strWordForCase = "AS" OrElse strWordForCase = "ON COLUMNS" OrElse
                        strWordForCase = "ON ROWS" OrElse strWordForCase = "ON PAGES" OrElse strWordForCase = "ON SECTIONS" OrElse
                        strWordForCase = "ON CHAPTERS" OrElse strWordForCase = "DIMENSION PROPERTIES" Then
                        TabCount = 0
                        JustOpened = False
                        JustClosed = False
                    ElseIf strWordForCase = "ON AXIS(0)" OrElse strWordForCase = "ON AXIS(1)" OrElse strWordForCase = "ON AXIS(2)" OrElse strWordForCase = "ON AXIS(3)" OrElse
                        strWordForCase = "ON AXIS(4)" OrElse strWordForCase = "ON AXIS(5)" OrElse strWordForCase = "ON AXIS(6)" OrElse strWordForCase = "ON AXIS(7)" OrElse
                        strWordForCase = "ON AXIS(8)" OrElse strWordForCase = "ON AXIS(9)" OrElse strWordForCase = "ON AXIS(10)" OrElse strWordForCase = "ON AXIS(11)" OrElse
                        strWordForCase = "ON AXIS(12)" OrElse strWordForCase = "ON AXIS(13)" OrElse strWordForCase = "ON AXIS(14)" OrElse strWordForCase = "ON AXIS(15)" OrElse
                        strWordForCase = "ON AXIS(16)" OrElse strWordForCase = "ON AXIS(17)" OrElse strWordForCase = "ON AXIS(18)" OrElse strWordForCase = "ON AXIS(19)" OrElse
                        strWordForCase = "ON AXIS(20)" OrElse strWordForCase = "ON AXIS(21)" OrElse strWordForCase = "ON AXIS(22)" OrElse strWordForCase = "ON AXIS(23)" OrElse
                        strWordForCase = "ON AXIS(24)" OrElse strWordForCase = "ON AXIS(25)" OrElse strWordForCase = "ON AXIS(26)" OrElse strWordForCase = "ON AXIS(27)" OrElse
                        strWordForCase = "ON AXIS(28)" OrElse strWordForCase = "ON AXIS(29)" OrElse strWordForCase = "ON AXIS(30)" OrElse strWordForCase = "ON AXIS(31)" OrElse
                        strWordForCase = "ON AXIS(32)" OrElse strWordForCase = "ON AXIS(33)" OrElse strWordForCase = "ON AXIS(34)" OrElse strWordForCase = "ON AXIS(35)" OrElse
                        strWordForCase = "ON AXIS(36)" OrElse strWordForCase = "ON AXIS(37)" OrElse strWordForCase = "ON AXIS(38)" OrElse strWordForCase = "ON AXIS(39)" OrElse
                        strWordForCase = "ON AXIS(40)" OrElse strWordForCase = "ON AXIS(41)" OrElse strWordForCase = "ON AXIS(42)" OrElse strWordForCase = "ON AXIS(43)" OrElse
                        strWordForCase = "ON AXIS(44)" OrElse strWordForCase = "ON AXIS(45)" OrElse strWordForCase = "ON AXIS(46)" OrElse strWordForCase = "ON AXIS(47)" OrElse
                        strWordForCase = "ON AXIS(48)" OrElse strWordForCase = "ON AXIS(49)" OrElse strWordForCase = "ON AXIS(50)" OrElse strWordForCase = "ON AXIS(51)" OrElse
                        strWordForCase = "ON AXIS(52)" OrElse strWordForCase = "ON AXIS(53)" OrElse strWordForCase = "ON AXIS(54)" OrElse strWordForCase = "ON AXIS(55)" OrElse
                        strWordForCase = "ON AXIS(56)" OrElse strWordForCase = "ON AXIS(57)" OrElse strWordForCase = "ON AXIS(58)" OrElse strWordForCase = "ON AXIS(59)" OrElse
                        strWordForCase = "ON AXIS(60)" OrElse strWordForCase = "ON AXIS(61)" OrElse strWordForCase = "ON AXIS(62)" OrElse strWordForCase = "ON AXIS(63)" OrElse
                        strWordForCase = "ON AXIS(64)" OrElse strWordForCase = "ON AXIS(65)" OrElse strWordForCase = "ON AXIS(66)" OrElse strWordForCase = "ON AXIS(67)" OrElse
                        strWordForCase = "ON AXIS(68)" OrElse strWordForCase = "ON AXIS(69)" OrElse strWordForCase = "ON AXIS(70)" OrElse strWordForCase = "ON AXIS(71)" OrElse
                        strWordForCase = "ON AXIS(72)" OrElse strWordForCase = "ON AXIS(73)" OrElse strWordForCase = "ON AXIS(74)" OrElse strWordForCase = "ON AXIS(75)" OrElse
                        strWordForCase = "ON AXIS(76)" OrElse strWordForCase = "ON AXIS(77)" OrElse strWordForCase = "ON AXIS(78)" OrElse strWordForCase = "ON AXIS(79)" OrElse
                        strWordForCase = "ON AXIS(80)" OrElse strWordForCase = "ON AXIS(81)" OrElse strWordForCase = "ON AXIS(82)" OrElse strWordForCase = "ON AXIS(83)" OrElse
                        strWordForCase = "ON AXIS(84)" OrElse strWordForCase = "ON AXIS(85)" OrElse strWordForCase = "ON AXIS(86)" OrElse strWordForCase = "ON AXIS(87)" OrElse
                        strWordForCase = "ON AXIS(88)" OrElse strWordForCase = "ON AXIS(89)" OrElse strWordForCase = "ON AXIS(90)" OrElse strWordForCase = "ON AXIS(91)" OrElse
                        strWordForCase = "ON AXIS(92)" OrElse strWordForCase = "ON AXIS(93)" OrElse strWordForCase = "ON AXIS(94)" OrElse strWordForCase = "ON AXIS(95)" OrElse
                        strWordForCase = "ON AXIS(96)" OrElse strWordForCase = "ON AXIS(97)" OrElse strWordForCase = "ON AXIS(98)" OrElse strWordForCase = "ON AXIS(99)" OrElse
                        strWordForCase = "ON AXIS(100)" OrElse strWordForCase = "ON AXIS(101)" OrElse strWordForCase = "ON AXIS(102)" OrElse strWordForCase = "ON AXIS(103)" OrElse
                        strWordForCase = "ON AXIS(104)" OrElse strWordForCase = "ON AXIS(105)" OrElse strWordForCase = "ON AXIS(106)" OrElse strWordForCase = "ON AXIS(107)" OrElse
                        strWordForCase = "ON AXIS(108)" OrElse strWordForCase = "ON AXIS(109)" OrElse strWordForCase = "ON AXIS(110)" OrElse strWordForCase = "ON AXIS(111)" OrElse
                        strWordForCase = "ON AXIS(112)" OrElse strWordForCase = "ON AXIS(113)" OrElse strWordForCase = "ON AXIS(114)" OrElse strWordForCase = "ON AXIS(115)" OrElse
                        strWordForCase = "ON AXIS(116)" OrElse strWordForCase = "ON AXIS(117)" OrElse strWordForCase = "ON AXIS(118)" OrElse strWordForCase = "ON AXIS(119)" OrElse
                        strWordForCase = "ON AXIS(120)" OrElse strWordForCase = "ON AXIS(121)" OrElse strWordForCase = "ON AXIS(122)" OrElse strWordForCase = "ON AXIS(123)" OrElse
                        strWordForCase = "ON AXIS(124)" OrElse strWordForCase = "ON AXIS(125)" OrElse strWordForCase = "ON AXIS(126)" OrElse strWordForCase = "ON AXIS(127)" Then
                        TabCount = 0
                        JustOpened = False
                        JustClosed = False
                    ElseIf strWordForCase = "ON AXIS(0)," OrElse strWordForCase = "ON AXIS(1)," OrElse strWordForCase = "ON AXIS(2)," OrElse strWordForCase = "ON AXIS(3)," OrElse
                        strWordForCase = "ON AXIS(4)," OrElse strWordForCase = "ON AXIS(5)," OrElse strWordForCase = "ON AXIS(6)," OrElse strWordForCase = "ON AXIS(7)," OrElse
                        strWordForCase = "ON AXIS(8)," OrElse strWordForCase = "ON AXIS(9)," OrElse strWordForCase = "ON AXIS(10)," OrElse strWordForCase = "ON AXIS(11)," OrElse
                        strWordForCase = "ON AXIS(12)," OrElse strWordForCase = "ON AXIS(13)," OrElse strWordForCase = "ON AXIS(14)," OrElse strWordForCase = "ON AXIS(15)," OrElse
                        strWordForCase = "ON AXIS(16)," OrElse strWordForCase = "ON AXIS(17)," OrElse strWordForCase = "ON AXIS(18)," OrElse strWordForCase = "ON AXIS(19)," OrElse
                        strWordForCase = "ON AXIS(20)," OrElse strWordForCase = "ON AXIS(21)," OrElse strWordForCase = "ON AXIS(22)," OrElse strWordForCase = "ON AXIS(23)," OrElse
                        strWordForCase = "ON AXIS(24)," OrElse strWordForCase = "ON AXIS(25)," OrElse strWordForCase = "ON AXIS(26)," OrElse strWordForCase = "ON AXIS(27)," OrElse
                        strWordForCase = "ON AXIS(28)," OrElse strWordForCase = "ON AXIS(29)," OrElse strWordForCase = "ON AXIS(30)," OrElse strWordForCase = "ON AXIS(31)," OrElse
                        strWordForCase = "ON AXIS(32)," OrElse strWordForCase = "ON AXIS(33)," OrElse strWordForCase = "ON AXIS(34)," OrElse strWordForCase = "ON AXIS(35)," OrElse
                        strWordForCase = "ON AXIS(36)," OrElse strWordForCase = "ON AXIS(37)," OrElse strWordForCase = "ON AXIS(38)," OrElse strWordForCase = "ON AXIS(39)," OrElse
                        strWordForCase = "ON AXIS(40)," OrElse strWordForCase = "ON AXIS(41)," OrElse strWordForCase = "ON AXIS(42)," OrElse strWordForCase = "ON AXIS(43)," OrElse
                        strWordForCase = "ON AXIS(44)," OrElse strWordForCase = "ON AXIS(45)," OrElse strWordForCase = "ON AXIS(46)," OrElse strWordForCase = "ON AXIS(47)," OrElse
                        strWordForCase = "ON AXIS(48)," OrElse strWordForCase = "ON AXIS(49)," OrElse strWordForCase = "ON AXIS(50)," OrElse strWordForCase = "ON AXIS(51)," OrElse
                        strWordForCase = "ON AXIS(52)," OrElse strWordForCase = "ON AXIS(53)," OrElse strWordForCase = "ON AXIS(54)," OrElse strWordForCase = "ON AXIS(55)," OrElse
                        strWordForCase = "ON AXIS(56)," OrElse strWordForCase = "ON AXIS(57)," OrElse strWordForCase = "ON AXIS(58)," OrElse strWordForCase = "ON AXIS(59)," OrElse
                        strWordForCase = "ON AXIS(60)," OrElse strWordForCase = "ON AXIS(61)," OrElse strWordForCase = "ON AXIS(62)," OrElse strWordForCase = "ON AXIS(63)," OrElse
                        strWordForCase = "ON AXIS(64)," OrElse strWordForCase = "ON AXIS(65)," OrElse strWordForCase = "ON AXIS(66)," OrElse strWordForCase = "ON AXIS(67)," OrElse
                        strWordForCase = "ON AXIS(68)," OrElse strWordForCase = "ON AXIS(69)," OrElse strWordForCase = "ON AXIS(70)," OrElse strWordForCase = "ON AXIS(71)," OrElse
                        strWordForCase = "ON AXIS(72)," OrElse strWordForCase = "ON AXIS(73)," OrElse strWordForCase = "ON AXIS(74)," OrElse strWordForCase = "ON AXIS(75)," OrElse
                        strWordForCase = "ON AXIS(76)," OrElse strWordForCase = "ON AXIS(77)," OrElse strWordForCase = "ON AXIS(78)," OrElse strWordForCase = "ON AXIS(79)," OrElse
                        strWordForCase = "ON AXIS(80)," OrElse strWordForCase = "ON AXIS(81)," OrElse strWordForCase = "ON AXIS(82)," OrElse strWordForCase = "ON AXIS(83)," OrElse
                        strWordForCase = "ON AXIS(84)," OrElse strWordForCase = "ON AXIS(85)," OrElse strWordForCase = "ON AXIS(86)," OrElse strWordForCase = "ON AXIS(87)," OrElse
                        strWordForCase = "ON AXIS(88)," OrElse strWordForCase = "ON AXIS(89)," OrElse strWordForCase = "ON AXIS(90)," OrElse strWordForCase = "ON AXIS(91)," OrElse
                        strWordForCase = "ON AXIS(92)," OrElse strWordForCase = "ON AXIS(93)," OrElse strWordForCase = "ON AXIS(94)," OrElse strWordForCase = "ON AXIS(95)," OrElse
                        strWordForCase = "ON AXIS(96)," OrElse strWordForCase = "ON AXIS(97)," OrElse strWordForCase = "ON AXIS(98)," OrElse strWordForCase = "ON AXIS(99)," OrElse
                        strWordForCase = "ON AXIS(100)," OrElse strWordForCase = "ON AXIS(101)," OrElse strWordForCase = "ON AXIS(102)," OrElse strWordForCase = "ON AXIS(103)," OrElse
                        strWordForCase = "ON AXIS(104)," OrElse strWordForCase = "ON AXIS(105)," OrElse strWordForCase = "ON AXIS(106)," OrElse strWordForCase = "ON AXIS(107)," OrElse
                        strWordForCase = "ON AXIS(108)," OrElse strWordForCase = "ON AXIS(109)," OrElse strWordForCase = "ON AXIS(110)," OrElse strWordForCase = "ON AXIS(111)," OrElse
                        strWordForCase = "ON AXIS(112)," OrElse strWordForCase = "ON AXIS(113)," OrElse strWordForCase = "ON AXIS(114)," OrElse strWordForCase = "ON AXIS(115)," OrElse
                        strWordForCase = "ON AXIS(116)," OrElse strWordForCase = "ON AXIS(117)," OrElse strWordForCase = "ON AXIS(118)," OrElse strWordForCase = "ON AXIS(119)," OrElse
                        strWordForCase = "ON AXIS(120)," OrElse strWordForCase = "ON AXIS(121)," OrElse strWordForCase = "ON AXIS(122)," OrElse strWordForCase = "ON AXIS(123)," OrElse
                        strWordForCase = "ON AXIS(124)," OrElse strWordForCase = "ON AXIS(125)," OrElse strWordForCase = "ON AXIS(126)," OrElse strWordForCase = "ON AXIS(127)," Then
                        TabCount = 0
                        JustOpened = False
                        JustClosed = False
                    Else
                        ' Any other line, including blank ones, keeps the current depth and clears
                        ' only JustOpened. So a closer that follows content always steps back out
                        ' one level.
                        JustOpened = False
                    End If

                    ' Extra closers could push the depth below zero, and StrDup does not accept a
                    ' negative count, so the depth is clamped at 0.
                    If TabCount < 0 Then
                        TabCount = 0
                    End If

                    ' A line that is only a quote, with or without a comma, and that follows a ")"
                    ' or "}" at depth 1 drops to depth 0. The lowered TabCount carries on to the
                    ' lines after it.
                    StrippedLine = Replace(ArrLines(Count), vbTab, "")
                    If StrippedLine = "'" OrElse StrippedLine = "'," Then
                        If Count > 0 Then
                            If Replace(ArrLines(Count - 1), vbTab, "") = ")" Or Replace(ArrLines(Count - 1), vbTab, "") = "}" Then
                                If TabCount = 1 Then
                                    TabCount = TabCount - 1
                                End If
                            End If
                        End If
                    End If

                    ' One tab is added per depth level here. Tabs from the input were removed in
                    ' the first pass, so the leading tabs at this point come from this step.
                    ArrLines(Count) = StrDup(TabCount, vbTab) & ArrLines(Count)
                Next
            End If

            ' The indented lines are joined with CRLF and passed, together with that separator, to
            ' gTXhvqGvNcqa3e8qaw8. Every tab left in its result then becomes four spaces, so one
            ' depth level is four spaces wide in the returned text.
            JoinedStr = Join(ArrLines, vbCrLf)
            JoinedStr = gTXhvqGvNcqa3e8qaw8(JoinedStr, vbCrLf)
            JoinedStr = Replace(JoinedStr, vbTab, StrDup(4, " "c))

            Return JoinedStr

        End Function

#End Region

    End Class
End Namespace
