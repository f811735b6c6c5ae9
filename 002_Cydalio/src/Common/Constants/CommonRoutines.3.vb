Option Explicit On

Namespace Common.Constants
Partial Public Class CommonRoutines
#Region "MDX Query"

    ''' <summary>
    ''' A patch for SQL Server 2000/AS 2000 that removes invalid comments.
    ''' </summary>
    ''' <param name="MDXCommand">The input MDX statement.</param>
    ''' <returns>A string without unknown MDX comments.</returns>
    ''' <remarks>Unfortunately, the styles of comments in the language
    ''' for SQL Server 2000 and the style in use since SQL Server 2005
    ''' are incompatible: the old syntax does make use of characters
    ''' if the new language will not parse them.</remarks>
    Public Shared Function RemoveMDXComments2000(ByVal MDXCommand As String) As String
        Dim Position As Integer
        Dim End1 As Integer
        Dim Querystr As String
        Dim Result As String

        ' Input of Nothing passes through: InStr then finds nothing, every loop exits at once and
        ' Nothing is returned.
        Querystr = MDXCommand

        End1 = 1
        While End1 > 0
            Position = 0
            End1 = 1
            ' Block comments are removed first, so any "//" or "--" inside them is dropped with
            ' the block instead of cutting the line short.
            Position = InStr(1, Querystr, "/*")
            If Position > 0 Then
                End1 = InStr(Position + Len("/*") - 1, Querystr, "*/")
                If End1 > 0 Then
                    Querystr = Left(Querystr, Position - 1) & Mid(Querystr, End1 + Len("*/"))
                Else
                    Querystr = Left(Querystr, Position - 1)
                End If
            Else
                End1 = 0
            End If
        End While

        End1 = 1
        While End1 > 0
            Position = 0
            End1 = 1
            ' Every "//" counts as a comment start, including one inside a name or quoted text.
            Position = InStr(1, Querystr, "//")
            If Position > 0 Then
                ' The comment ends at the first CrLf after it, or failing that at a bare LF. The
                ' line break is removed too, and one space is added to the end of the text for
                ' each comment removed this way.
                End1 = InStr(Position + Len("//") - 1, Querystr, vbCrLf)
                If End1 > 0 Then
                    Querystr = Left(Querystr, Position - 1) & Mid(Querystr, End1 + Len(vbCrLf)) & " "
                Else
                    End1 = InStr(Position + Len("//") - 1, Querystr, vbLf)
                    If End1 > 0 Then
                        Querystr = Left(Querystr, Position - 1) & Mid(Querystr, End1 + Len(vbLf)) & " "
                    Else
                        ' With no line end after it, the comment runs to the end of the text.
                        Querystr = Left(Querystr, Position - 1)
                    End If
                End If
            Else
                End1 = 0
            End If
        End While

        End1 = 1
        While End1 > 0
            Position = 0
            End1 = 1
            Position = InStr(1, Querystr, "--")
            If Position > 0 Then
                End1 = InStr(Position + Len("--") - 1, Querystr, vbCrLf)
                If End1 > 0 Then
                    Querystr = Left(Querystr, Position - 1) & Mid(Querystr, End1 + Len(vbCrLf)) & " "
                Else
                    End1 = InStr(Position + Len("--") - 1, Querystr, vbLf)
                    If End1 > 0 Then
                        Querystr = Left(Querystr, Position - 1) & Mid(Querystr, End1 + Len(vbLf)) & " "
                    Else
                        Querystr = Left(Querystr, Position - 1)
                    End If
                End If
            Else
                End1 = 0
            End If
        End While

        Position = 1
        While Position > 0
            ' Replace works on non-overlapping matches, so it is repeated until no run of three
            ' CrLf is left. For example, 5 CrLf become 4, then 3, then 2, leaving at most one
            ' blank line. Runs of bare LF are left as they are.
            Position = InStr(Querystr, vbCrLf & vbCrLf & vbCrLf)
            If Position > 0 Then
                Querystr = Replace(Querystr, vbCrLf & vbCrLf & vbCrLf, vbCrLf & vbCrLf)
            Else
                Position = 0
            End If
        End While

        Result = Querystr
        Return Result
    End Function

    ''' <summary>
    ''' A patch for SQL Server 2000/AS 2000 that replaces invalid comments
    ''' with a separator and a line break, version 1.0.
    ''' </summary>
    ''' <param name="MDXCommand">The input MDX statement.</param>
    ''' <returns>A string without unknown MDX comments.</returns>
    ''' <remarks>Unfortunately, the styles of comments in the language
    ''' for SQL Server 2000 and the style in use since SQL Server 2005
    ''' are incompatible: the old syntax does make use of characters
    ''' if the new language will not parse them.</remarks>
    Public Shared Function RemoveMDXComments1(ByVal MDXCommand As String) As String
        Dim Position As Integer
        Dim End1 As Integer
        Dim Separator As String
        Dim Querystr As String
        Dim Result As String

        Separator = GetCommentSeparator(False, True)
        Querystr = MDXCommand

        End1 = 1
        While End1 > 0
            Position = 0
            End1 = 1
            Position = InStr(1, Querystr, "/*")
            If Position > 0 Then
                End1 = InStr(Position + Len("/*") - 1, Querystr, "*/")
                If End1 > 0 Then
                    ' Each comment becomes the separator and a line break, so the text after it
                    ' starts on its own line.
                    Querystr = Left(Querystr, Position - 1) & Separator & vbCrLf & Mid(Querystr, End1 + Len("*/"))
                Else
                    Querystr = Left(Querystr, Position - 1)
                End If
            Else
                End1 = 0
            End If
        End While

        End1 = 1
        While End1 > 0
            Position = 0
            End1 = 1
            Position = InStr(1, Querystr, "//")
            If Position > 0 Then
                End1 = InStr(Position + Len("//") - 1, Querystr, vbCrLf)
                If End1 > 0 Then
                    Querystr = Left(Querystr, Position - 1) & Separator & vbCrLf & Mid(Querystr, End1 + Len(vbCrLf)) & " "
                Else
                    End1 = InStr(Position + Len("//") - 1, Querystr, vbLf)
                    If End1 > 0 Then
                        Querystr = Left(Querystr, Position - 1) & Separator & vbCrLf & Mid(Querystr, End1 + Len(vbLf)) & " "
                    Else
                        Querystr = Left(Querystr, Position - 1)
                    End If
                End If
            Else
                End1 = 0
            End If
        End While

        End1 = 1
        While End1 > 0
            Position = 0
            End1 = 1
            Position = InStr(1, Querystr, "--")
            If Position > 0 Then
                End1 = InStr(Position + Len("--") - 1, Querystr, vbCrLf)
                If End1 > 0 Then
                    Querystr = Left(Querystr, Position - 1) & Separator & vbCrLf & Mid(Querystr, End1 + Len(vbCrLf)) & " "
                Else
                    End1 = InStr(Position + Len("--") - 1, Querystr, vbLf)
                    If End1 > 0 Then
                        Querystr = Left(Querystr, Position - 1) & Separator & vbCrLf & Mid(Querystr, End1 + Len(vbLf)) & " "
                    Else
                        Querystr = Left(Querystr, Position - 1)
                    End If
                End If
            Else
                End1 = 0
            End If
        End While

        Position = 1
        While Position > 0
            Position = InStr(Querystr, vbCrLf & vbCrLf & vbCrLf)
            If Position > 0 Then
                Querystr = Replace(Querystr, vbCrLf & vbCrLf & vbCrLf, vbCrLf & vbCrLf)
            Else
                Position = 0
            End If
        End While

        Result = Querystr
        Return Result
    End Function

    ''' <summary>
    ''' Collapses repeated occurrences of a token into a single one.
    ''' </summary>
    Private Shared Function StripMultipleTokens(InputString As Object, TokenToStrip As Object) As String
        Dim Position          As Integer
        Dim s As String

        ' Throws if InputString is not a String. Nothing is accepted.
        s = DirectCast(InputString, String)
        Position = InStr(1, s, TokenToStrip & TokenToStrip, CompareMethod.Text)
        ' Replace works on non-overlapping matches, so it is repeated. With the token ",", ",,,"
        ' becomes ",," and then ",".
        While Position > 0
            s = Replace(s, TokenToStrip & TokenToStrip, TokenToStrip, 1, -1, CompareMethod.Text)
            Position = InStr(1, s, TokenToStrip & TokenToStrip, CompareMethod.Text)
        End While

        Dim Str As String = s
        Return Str
    End Function

#End Region

End Class
End Namespace
