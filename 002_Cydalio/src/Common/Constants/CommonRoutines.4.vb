Namespace Common.Constants

Partial Public Class CommonRoutines

#Region " OLAP / MDX Functions "
    '=============================================================================
    ' Routine: FormatMdxSyntax
    ''' <summary>
    ''' Take a given MDX Syntax (possibly created by a human or a visual design tool)
    ''' and remove spaces and put each token on a separate line (helps for debugging)
    ''' </summary>
    '''<param name="InputMDXCommand">The actual MDX command to examine.</param>
    ''' <returns>String (formated MDX syntax)</returns>
    '=============================================================================
    Public Shared Function FormatMdxSyntax(ByVal InputMDXCommand As String) As String

        'a function that will take a given MDX text and change it to a better viewing format
        'THIS FUNCTION IS NOT MEANT TO MAKE SYNTAX FASTER ... IT ONLY PROVIDES BETTER READABILITY (i.e. only good for debugging)
        Dim mdxText As String
        Dim lines() As String
        Dim index As Integer
        Dim IsSkip As Boolean

        'initial formating
        mdxText = InputMDXCommand
        mdxText = Trim(mdxText)
        mdxText = StripMultipleTokens(mdxText, vbCrLf)
        mdxText = StripMultipleTokens(mdxText, vbTab)
        ' Escaped closing brackets are swapped for an unusual token here and restored only after
        ' the loop, so the bracket and line splitting below never breaks them apart.
        mdxText = mdxText.Replace("]]", "1CPBRCSCP9")

        'replace on number axis format
        mdxText = ReplaceIfToken(mdxText, "ON COLUMNS", "ON AXIS(0)", True)
        mdxText = ReplaceIfToken(mdxText, "ON ROWS", "ON AXIS(1)", True)
        mdxText = ReplaceIfToken(mdxText, "ON PAGES", "ON AXIS(2)", True)
        mdxText = ReplaceIfToken(mdxText, "ON SECTIONS", "ON AXIS(3)", True)
        mdxText = ReplaceIfToken(mdxText, "ON CHAPTERS", "ON AXIS(4)", True)
        ' This rewrites numeric axes such as "ON 3" into the AXIS(n) form for every number from 0
        ' to 127.
        For index = 127 To 0 Step -1
            mdxText = Replace(mdxText, " ON " & index, " ON AXIS(" & index & ")", 1, -1, CompareMethod.Text)
            ' A numeric axis at the start of a line is pulled back onto the previous line, because
            ' the line break is replaced by a space.
            mdxText = Replace(mdxText, vbCrLf & "ON " & index, " ON AXIS(" & index & ")", 1, -1, CompareMethod.Text)
        Next

        'key words
        mdxText = ReplaceIfToken(mdxText, "with", "WITH|", True)
        mdxText = ReplaceIfToken(mdxText, "as", "|AS|", True)
        mdxText = ReplaceIfToken(mdxText, "set", "|SET|", True)
        mdxText = ReplaceIfToken(mdxText, "member", "|MEMBER|", True)
        mdxText = ReplaceIfToken(mdxText, "select", "|SELECT|", True)
        mdxText = ReplaceIfToken(mdxText, "non empty", "|NON EMPTY|", True)
        mdxText = ReplaceIfToken(mdxText, "on axis", "|ON AXIS", True)
        mdxText = ReplaceIfToken(mdxText, "from", "|FROM|", True)
        mdxText = ReplaceIfToken(mdxText, "where", "|WHERE|", True)

        'do the booleans
        mdxText = ReplaceIfToken(mdxText, "and", "|AND|", True)
        mdxText = ReplaceIfToken(mdxText, "and not", "|AND NOT|", True)
        mdxText = ReplaceIfToken(mdxText, "or", "|OR|", True)
        mdxText = ReplaceIfToken(mdxText, "or not", "|OR NOT|", True)

        'do the case statement
        mdxText = ReplaceIfToken(mdxText, "case", "|CASE|", True)
        mdxText = ReplaceIfToken(mdxText, "end", "|END|", True)
        mdxText = ReplaceIfToken(mdxText, "when", "WHEN", True)
        mdxText = ReplaceIfToken(mdxText, "then", "THEN", True)
        mdxText = StripMultipleTokens(mdxText, "|")

        ' IsSkip starts False, so the loop always runs at least once. It repeats while any output
        ' line ends with "(" but is not "(" alone.
        Do While (IsSkip = False)
            IsSkip = True

            'get rid of the axis numbers so the parenthesis won't get turned into new lines
            mdxText = Replace(mdxText, "ON AXIS(0)", "ON COLUMNS")
            mdxText = Replace(mdxText, "ON AXIS(1)", "ON ROWS")
            mdxText = Replace(mdxText, "ON AXIS(2)", "ON PAGES")
            mdxText = Replace(mdxText, "ON AXIS(3)", "ON SECTIONS")
            mdxText = Replace(mdxText, "ON AXIS(4)", "ON CHAPTERS")

            'get rid of the spaces
            mdxText = Replace(mdxText, vbTab, " ", 1, -1, CompareMethod.Text)
            'get rid of returns
            mdxText = Replace(mdxText, vbCrLf, "|", 1, -1, CompareMethod.Text)
            ' After CRLF pairs have become "|", any lone CR left is dropped, and a lone LF becomes
            ' a break.
            mdxText = Replace(mdxText, vbCr, "", 1, -1, CompareMethod.Text)
            mdxText = Replace(mdxText, vbLf, "|", 1, -1, CompareMethod.Text)
            mdxText = StripMultipleTokens(mdxText, "|")
            'fix the enter characters
            mdxText = Replace(mdxText, "|", vbCrLf, 1, -1, CompareMethod.Text)
            mdxText = StripMultipleTokens(mdxText, vbCrLf)
            mdxText = StripMultipleTokens(mdxText, vbCr)
            mdxText = StripMultipleTokens(mdxText, vbLf)

            ' Every break is a CRLF by this point, so splitting on CRLF alone catches every line.
            lines = Split(mdxText, vbCrLf)
            For index = LBound(lines) To UBound(lines)
                'get rid of extra tabs and spacs
                lines(index) = StripLeadingTokens(lines(index), vbCrLf)
                lines(index) = StripLeadingTokens(lines(index), vbTab)
                lines(index) = StripLeadingTokens(lines(index), " ")
                ' The two-character operators are hidden behind markers first, because the
                ' single-character spacing below would otherwise turn "<>" into "< >".
                lines(index) = Replace(lines(index), "<>", " ||different|| ")
                lines(index) = Replace(lines(index), "<=", " ||less or equal|| ")
                lines(index) = Replace(lines(index), ">=", " ||more or equal|| ")
                lines(index) = Replace(lines(index), "=", " = ")
                lines(index) = Replace(lines(index), ">", " > ")
                lines(index) = Replace(lines(index), "<", " < ")
                lines(index) = Replace(lines(index), "||different||", " <> ")
                lines(index) = Replace(lines(index), "||less or equal||", " <= ")
                lines(index) = Replace(lines(index), "||more or equal||", " >= ")

                'newline for parenthsis after statements
                lines(index) = ReplaceIfToken(lines(index), "(", vbCrLf & "(" & vbCrLf, True)
                lines(index) = ReplaceIfToken(lines(index), ")", vbCrLf & ")" & vbCrLf, True)
                lines(index) = Replace(lines(index), "{", vbCrLf & "{" & vbCrLf, 1, -1, CompareMethod.Text)
                lines(index) = Replace(lines(index), "}", vbCrLf & "}" & vbCrLf, 1, -1, CompareMethod.Text)
                lines(index) = StripMultipleTokens(lines(index), vbCrLf)
            Next

            mdxText = Join(lines, vbCrLf)
            mdxText = StripMultipleTokens(mdxText, vbCrLf)

            'replace on number axis format
            mdxText = ReplaceIfToken(mdxText, "ON COLUMNS", "ON AXIS(0)", True)
            mdxText = ReplaceIfToken(mdxText, "ON ROWS", "ON AXIS(1)", True)
            mdxText = ReplaceIfToken(mdxText, "ON PAGES", "ON AXIS(2)", True)
            mdxText = ReplaceIfToken(mdxText, "ON SECTIONS", "ON AXIS(3)", True)
            mdxText = ReplaceIfToken(mdxText, "ON CHAPTERS", "ON AXIS(4)", True)

            'get the return statement formated
            lines = Split(mdxText, vbCrLf)
            ' The text is rebuilt from the trimmed lines. Empty lines are left out, and each kept
            ' line ends with CRLF.
            mdxText = ""
            For index = LBound(lines) To UBound(lines)
                lines(index) = StripLeadingTokens(lines(index), vbCrLf)
                lines(index) = StripLeadingTokens(lines(index), vbCr)
                lines(index) = StripLeadingTokens(lines(index), vbLf)
                lines(index) = StripLeadingTokens(lines(index), vbTab)
                lines(index) = StripLeadingTokens(lines(index), " ")
                lines(index) = StripTrailingTokens(lines(index), vbCrLf)
                lines(index) = StripTrailingTokens(lines(index), vbCr)
                lines(index) = StripTrailingTokens(lines(index), vbLf)
                lines(index) = StripTrailingTokens(lines(index), vbTab)
                lines(index) = StripTrailingTokens(lines(index), " ")
                If Len(lines(index)) > 0 Then
                    mdxText = mdxText & lines(index) & vbCrLf
                    'a line still ending with a parenthesis needs another pass
                    If Not (lines(index) = "(") And Right(lines(index), 1) = "(" Then
                        IsSkip = False
                    End If
                End If
            Next
        Loop

        ' The bracket token is restored only after the last pass, so no split inside the loop can
        ' reach it.
        mdxText = mdxText.Replace("1CPBRCSCP9", "]]")
        mdxText = RemoveEmptyLines(mdxText)
        mdxText = IndentMdxSyntax(mdxText)

        Return mdxText
    End Function

#End Region


End Class

End Namespace
