Namespace Common.Constants

    Partial Public Class CommonRoutines

        ''' <summary>
        ''' Replaces each occurrence of MyToken, ignoring case. With MyWholeToken an occurrence
        ''' counts only when no letter, digit or underscore touches the ends of a word token, and
        ''' only outside square brackets and quotes.
        ''' </summary>
        Private Shared Function ReplaceIfToken(ByVal MyInputString As String, ByVal MyToken As String, ByVal MyReplacement As String, ByVal MyWholeToken As Boolean) As String
            If String.IsNullOrEmpty(MyInputString) OrElse String.IsNullOrEmpty(MyToken) Then Return MyInputString
            Dim MyPattern As String = System.Text.RegularExpressions.Regex.Escape(MyToken)
            If MyWholeToken AndAlso Char.IsLetterOrDigit(MyToken(0)) Then MyPattern = "(?<!\w)" & MyPattern
            If MyWholeToken AndAlso Char.IsLetterOrDigit(MyToken(MyToken.Length - 1)) Then MyPattern &= "(?!\w)"
            Return System.Text.RegularExpressions.Regex.Replace(MyInputString, MyPattern,
                Function(MyMatch) If(Not MyWholeToken OrElse (IsInRange(MyInputString, MyMatch.Index + 1, MyMatch.Length, "[", "]") AndAlso
                    IsInRange(MyInputString, MyMatch.Index + 1, MyMatch.Length, "'", "'") AndAlso
                    IsInRange(MyInputString, MyMatch.Index + 1, MyMatch.Length, """", """")), MyReplacement, MyMatch.Value),
                System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        End Function

        ''' <summary>
        ''' True when the MyLength characters at the 1-based MyStart lie outside every MyOpen ...
        ''' MyClose pair: the text before them closes as many pairs as it opens, or, for quotes,
        ''' holds an even number of them.
        ''' </summary>
        Private Shared Function IsInRange(ByVal MyInputString As String, ByVal MyStart As Integer, ByVal MyLength As Integer, ByVal MyOpen As String, ByVal MyClose As String) As Boolean
            Dim MyBefore As String = Left(MyInputString, MyStart - 1)
            If MyOpen = MyClose Then Return CountTokens(MyBefore, MyOpen) Mod 2 = 0
            Return CountTokens(MyBefore, MyOpen) = CountTokens(MyBefore, MyClose)
        End Function

        ''' <summary>
        ''' Indents each line three spaces for every bracket or brace the lines above leave open.
        ''' </summary>
        Private Shared Function IndentMdxSyntax(ByVal MyInputString As String) As String
            Dim MyDepth As Integer
            Dim MyLines() As String = Split(MyInputString, vbCrLf)
            For MyIndex As Integer = 0 To MyLines.Length - 1
                If MyLines(MyIndex).StartsWith(")") OrElse MyLines(MyIndex).StartsWith("}") Then MyDepth = System.Math.Max(0, MyDepth - 1)
                MyLines(MyIndex) = StrDup(3 * MyDepth, " "c) & MyLines(MyIndex)
                If MyLines(MyIndex).EndsWith("(") OrElse MyLines(MyIndex).EndsWith("{") Then MyDepth += 1
            Next
            Return Join(MyLines, vbCrLf)
        End Function

        ''' <summary>
        ''' What a removed comment leaves behind: a line-comment mark when MyLineComment is set and
        ''' a blank when MySpace is set, so the tokens on either side stay apart.
        ''' </summary>
        Private Shared Function GetCommentSeparator(ByVal MyLineComment As Boolean, ByVal MySpace As Boolean) As String
            Return If(MyLineComment, "--", "") & If(MySpace, " ", "")
        End Function

        Private Shared Function taFQEkGK4MiGkrNOsQV(ByVal MyInputString As String) As String
            Return Nothing
        End Function

        Private Shared Function gTXhvqGvNcqa3e8qaw8(ByVal MyInputString As String, ByVal MyToken As String) As String
            Return Nothing
        End Function

    End Class

End Namespace
