Namespace Strings

    ''' <summary>
    ''' A utilities class to perform extra actions seperatly.
    ''' </summary>
    Public Class Utilities

#Region "Methods"

        ''' <summary>
        ''' Splits on Delimiter, except inside a pair of Qualifier characters; the qualifiers
        ''' themselves are dropped. For example, a,"b,c",d with a comma and a double quote gives a,
        ''' b,c and d. Empty input gives one empty field.
        ''' </summary>
        Private Shared Function Split(ByVal InputString, ByVal Delimiter, ByVal Qualifier) As Collection
            Dim Position As Integer
            Dim CurrentChar As Char
            Dim OutsideQuotes As Boolean
            Dim WorkString As String
            Dim Result As Collection
            Dim Counter As Integer

            Result = New Collection
            OutsideQuotes = True
            Counter = 0
            WorkString = ""
            For Position = 1 To Len(InputString)
                CurrentChar = CChar(Mid(InputString, Position, 1))
                Select Case CurrentChar
                    ' This case is checked before the delimiter, so a character used as both is
                    ' always treated as a qualifier.
                    Case CChar(Qualifier)
                        'A qualifier is either the start or the end of a quoted string
                        If OutsideQuotes Then
                            OutsideQuotes = False
                        Else
                            OutsideQuotes = True
                        End If
                    Case CChar(Delimiter)
                        If OutsideQuotes Then
                            'The end of the string.  Add it to the result and clear for the next string
                            Result.Add(WorkString)
                            WorkString = ""
                            Counter = Counter + 1
                        Else
                            'A delimiter inside a quoted string is a valid member of the current string
                            WorkString = WorkString & CStr(CurrentChar)
                        End If
                    Case Else
                        WorkString = WorkString & CStr(CurrentChar)
                End Select
            Next
            ' When a quote is left open, the last field is never added.
            If OutsideQuotes Then
                Result.Add(WorkString)
            End If
            Return Result
        End Function

#End Region

    End Class

End Namespace
