Option Strict On
Option Explicit On
Option Infer On
Imports Cydalio.Common.Constants

Namespace Common.Constants
Partial Public Class CommonRoutines

    ''' <summary>
    ''' Returns one string per token occurrence, ordered by position, or Nothing when no token is
    ''' found or any step fails.
    ''' </summary>
    Public Shared Function SplitStringByTokens(ByVal StringToSplit As String, ByRef TokensToFind() As String) As String()

        Dim MyTokenArray As Array           'token array which stores the token location (column 1) and the token (column 2)
        Dim MyStringArray() As String        'string array containing the split up elements
        Dim Start As Integer            'index of the current entry in the token array
        Dim Location As Integer         'start of the substring
        Dim TextLength As Integer       'length of the substring
        Dim TokenCount As Integer       'number of tokens found in the string
        Dim DummyArray() As Integer         'Dimensioning array for the token array
        Dim ArrayLengths() As Integer   'lengths of the dimensions of the token array
        Dim ArrayLowerBounds() As Integer   'lower bounds of the dimensions of the token array
        Dim Counter1 As Integer             'counter variable
        Dim TokenPosition As Integer    'Position of token within string

        Try

            TokenCount = 0
            Location = 1

            StringToSplit = Trim(StringToSplit)
            ' The returned clause text is upper case because the string is upper-cased here,
            ' before searching.
            StringToSplit = UCase(StringToSplit)

            'count the tokens in the string
            For Counter1 = TokensToFind.GetLowerBound(0) To TokensToFind.GetUpperBound(0)
                Location = 1
                ' This counting pass must search with the same arguments as the filling pass
                ' below, because the count sizes the array that pass writes into.
                TokenPosition = FindMDXTokenPosition(StringToSplit, TokensToFind(Counter1), Location, True, False)
                Do While TokenPosition > 0
                    TokenCount += 1
                    'adjust position for next search
                    Location = TokenPosition + Len(TokensToFind(Counter1))
                    TokenPosition = FindMDXTokenPosition(StringToSplit, TokensToFind(Counter1), Location, True, False)
                Loop
            Next

            'resize array: one row per token found, two columns, both 1 based
            ReDim DummyArray(1)
            DummyArray(0) = TokenCount
            DummyArray(1) = 2
            ' ReDim makes a new array, so refilling DummyArray below leaves ArrayLengths
            ' unchanged.
            ArrayLengths = DummyArray
            ReDim DummyArray(1)
            DummyArray(0) = 1
            DummyArray(1) = 1
            ArrayLowerBounds = DummyArray
            ' With no tokens found this is a zero-row array, which later yields an empty string
            ' array and a Nothing result.
            MyTokenArray = Array.CreateInstance(GetType(Object), ArrayLengths, ArrayLowerBounds)

            'store the location and the token of each token found
            Start = 0
            For Counter1 = TokensToFind.GetLowerBound(0) To TokensToFind.GetUpperBound(0)
                Location = 1
                TokenPosition = FindMDXTokenPosition(StringToSplit, TokensToFind(Counter1), Location, True, False)
                Do While TokenPosition > 0
                    'increment start
                    Start += 1
                    MyTokenArray.SetValue(TokenPosition, Start, 1)
                    MyTokenArray.SetValue(TokensToFind(Counter1), Start, 2)
                    'adjust position for next search
                    Location = TokenPosition + Len(TokensToFind(Counter1))
                    TokenPosition = FindMDXTokenPosition(StringToSplit, TokensToFind(Counter1), Location, True, False)
                Loop
            Next

            'bubble sort array by start location
            If MyTokenArray IsNot Nothing Then
                ' Rows are filled token by token, so sorting by position puts the clauses in the
                ' order they appear in the string.
                Call BubbleSort2DimensionalArray(MyTokenArray, True, -1, False)
            End If

            MyStringArray = Nothing
            If MyTokenArray IsNot Nothing Then
                Location = 1
                'setup and resize split array
                ReDim MyStringArray(UBound(MyTokenArray, 1) - 1)
                'step through the token array and fill the string array with the token and the text that follows it
                For Counter1 = MyTokenArray.GetLowerBound(0) To MyTokenArray.GetUpperBound(0)
                    TextLength = 0
                    If Counter1 = 1 AndAlso MyTokenArray.GetUpperBound(0) = 1 Then
                        'only one token: the range runs to the end of the string
                        Location = CInt(MyTokenArray.GetValue(Counter1, 1)) + Len(MyTokenArray.GetValue(Counter1, 2))
                        MyStringArray.SetValue(CStr(MyTokenArray.GetValue(Counter1, 2)) & " " & Trim(Mid(StringToSplit, Location)), Counter1 - 1)
                    ElseIf Counter1 = 1 And MyTokenArray.GetUpperBound(0) > 1 Then
                        'first token: the range runs up to the next token
                        Location = CInt(MyTokenArray.GetValue(Counter1, 1)) + Len(MyTokenArray.GetValue(Counter1, 2))
                        ' For "SELECT A FROM B WHERE C", SELECT is at 1 and FROM at 10, so
                        ' Location = 7 and TextLength = 10 - 1 - 7 = 2, giving "SELECT A".
                        TextLength = CInt(MyTokenArray.GetValue(Counter1 + 1, 1)) - CInt(MyTokenArray.GetValue(Counter1, 1)) - (Len(MyTokenArray.GetValue(Counter1, 2)) + 1)
                        MyStringArray.SetValue(CStr(MyTokenArray.GetValue(Counter1, 2)) & " " & Trim(Mid(StringToSplit, Location, TextLength)), Counter1 - 1)
                    ElseIf Counter1 > 1 And Counter1 < MyTokenArray.GetUpperBound(0) Then
                        'token in between: the range runs up to the next token
                        Location = CInt(MyTokenArray.GetValue(Counter1, 1)) + Len(MyTokenArray.GetValue(Counter1, 2))
                        ' Continuing the example, FROM at 10 and WHERE at 17 give Location 14 and
                        ' TextLength 3, giving "FROM B".
                        TextLength = CInt(MyTokenArray.GetValue(Counter1 + 1, 1)) - Location
                        MyStringArray.SetValue(CStr(MyTokenArray.GetValue(Counter1, 2)) & " " & Trim(Mid(StringToSplit, Location, TextLength)), Counter1 - 1)
                    Else
                        'last token: the range runs to the end of the string
                        MyStringArray.SetValue(CStr(MyTokenArray.GetValue(Counter1, 2)) & " " & Trim(Mid(StringToSplit, CInt(MyTokenArray.GetValue(Counter1, 1)) + Len(MyTokenArray.GetValue(Counter1, 2)) + 1)), Counter1 - 1)
                    End If
                Next
            End If

            'if no tokens found then return Nothing
            If MyStringArray Is Nothing Then
                Return Nothing
            ElseIf MyStringArray.Length <= 0 Then
                Return Nothing
            Else
                Return MyStringArray
            End If

        Catch ex As Exception

        End Try

        ' Any exception ends up here, so a failure looks the same to callers as finding no tokens.
        Return Nothing

    End Function

    ''' <summary>
    ''' Sorts the rows of a two-column array in place by column 1 or column 2, compared as integers
    ''' through CInt. The first dimension must start at 1 because MyLastElement is used as the last
    ''' row index, and the columns must be numbered 1 and 2.
    ''' </summary>
    Public Shared Sub BubbleSort2DimensionalArray(ByVal MyArrayToSort As Array, Optional ByVal MySortOnFirstIndex As Boolean = True, Optional ByVal MyLastElement As Integer = -1, Optional ByVal MySortDescending As Boolean = False)

        Dim Counter1 As Integer
        Dim Counter2 As Integer
        Dim Limit2 As Integer
        Dim Limit1 As Integer
        Dim StringTemp As Object
        Dim StringTemp2 As Object
        Dim MySortCompare As Boolean

        StringTemp = Nothing
        StringTemp2 = Nothing

        'if no last element is given, sort the whole array
        If MyLastElement <= 0 Then
            ' With a lower bound of 1 the row count equals the last row index; a zero-row array
            ' gives 0 and no sweep runs.
            MyLastElement = UBound(MyArrayToSort, 1) - LBound(MyArrayToSort, 1) + 1
        End If

        'set start and end for bubble array
        Counter1 = LBound(MyArrayToSort, 1)
        Limit1 = MyLastElement

        If MySortOnFirstIndex Then

            'loop as long as something has been changed on the last sweep
            Do
                ' Rows after the last swap are already in their final place, so each sweep stops
                ' there; Limit1 strictly decreases, so the loop always ends.
                Limit2 = Limit1 - 1
                ' A sweep without swaps leaves this at 0 and ends the loop.
                Limit1 = 0

                'do a sweep
                For Counter2 = Counter1 To Limit2

                    StringTemp = MyArrayToSort.GetValue(Counter2, 1)
                    StringTemp2 = MyArrayToSort.GetValue(Counter2, 2)

                    ' Xor inverts the test for descending order, so equal keys are swapped then
                    ' and ties do not keep their order.
                    MySortCompare = CInt(StringTemp) > CInt(MyArrayToSort.GetValue(Counter2 + 1, 1)) Xor MySortDescending

                    If MySortCompare Then
                        'swap the rows
                        MyArrayToSort.SetValue(MyArrayToSort.GetValue(Counter2 + 1, 1), Counter2, 1)
                        MyArrayToSort.SetValue(MyArrayToSort.GetValue(Counter2 + 1, 2), Counter2, 2)
                        MyArrayToSort.SetValue(StringTemp, Counter2 + 1, 1)
                        MyArrayToSort.SetValue(StringTemp2, Counter2 + 1, 2)
                        'and set the limitation for the next sweep
                        Limit1 = Counter2
                    End If
                Next
            Loop While Limit1 > 0

        Else

            'loop as long as something has been changed on the last sweep
            Do
                Limit2 = Limit1 - 1
                Limit1 = 0

                'do a sweep
                For Counter2 = Counter1 To Limit2

                    StringTemp = MyArrayToSort.GetValue(Counter2, 1)
                    StringTemp2 = MyArrayToSort.GetValue(Counter2, 2)

                    ' Same test as above, on column 2.
                    MySortCompare = CInt(StringTemp2) > CInt(MyArrayToSort.GetValue(Counter2 + 1, 2)) Xor MySortDescending

                    If MySortCompare Then
                        'swap the rows
                        MyArrayToSort.SetValue(MyArrayToSort.GetValue(Counter2 + 1, 1), Counter2, 1)
                        MyArrayToSort.SetValue(MyArrayToSort.GetValue(Counter2 + 1, 2), Counter2, 2)
                        MyArrayToSort.SetValue(StringTemp, Counter2 + 1, 1)
                        MyArrayToSort.SetValue(StringTemp2, Counter2 + 1, 2)
                        'and set the limitation for the next sweep
                        Limit1 = Counter2
                    End If
                Next
            Loop While Limit1 > 0

        End If

    End Sub

End Class
End Namespace
