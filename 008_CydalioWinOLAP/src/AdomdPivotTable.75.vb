' Two helpers for the pivot table: one checks whether a unique name belongs to the pivot data's
' WITH members, and one lets the user pick a parser function in a modal dialog.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP.Source

Partial Public Class AdomdPivotTable
    Inherits PivotTable


    ''' <summary>
    ''' Returns False when there is no pivot data or no WITH members; otherwise true on the first
    ''' exact, case-sensitive match of UniqueName.
    ''' </summary>
    Private Function IsWithMember(ByVal MyUniqueName As String) As Boolean
        Dim PivotCalculatedMember As PivotWithMember

        If PivotData Is Nothing Then
            Return False
        End If

        If PivotData.PivotWithMembers.Count > 0 Then
            For Each PivotCalculatedMember In PivotData.PivotWithMembers
                If String.Equals(PivotCalculatedMember.UniqueName, MyUniqueName) Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function


    ''' <summary>
    ''' Returns Nothing unless the dialog closes with DialogOk set.
    ''' </summary>
    Private Function GetParserFunction(Optional ByVal MyFunctionName As String = "") As ParserFunction
        Dim MyParserFunction As ParserFunction = Nothing
        Dim FunctionsDialog As FormFunctions

        FunctionsDialog = New FormFunctions(Me.Cube, Me.ColorSchema, Nothing, MyFunctionName, "", "")
        Try
            FunctionsDialog.ShowDialog(Me)
            If FunctionsDialog.DialogOk Then
                MyParserFunction = FunctionsDialog.ParserFunction
            End If
        Finally
            ' Disposing in Finally releases the dialog even if ShowDialog throws.
            If Not FunctionsDialog Is Nothing Then FunctionsDialog.Dispose()
        End Try
        Return MyParserFunction
    End Function
End Class
