' Resolves calculated measures against cube metadata: one routine lists the unique names of
' sibling measures that a measure's expression mentions, the other appends to the shared
' mvarParserMeasures collection every measure matching a given unique name that has an expression.
' Both walk user measure groups and then their measures, passing False to UserMeasureGroups and
' Measures. Both stop quietly on missing metadata or any exception, keeping whatever was gathered
' so far.
Imports cydalio.olap.common
Imports cydalio.olap.connect
Imports cydalio.serverconnect
Imports cydalio.common
Imports cydalio.common.strings
Imports cydalio.common.conversion

Namespace OlapParser
Partial Public Class ParserFunction

    ''' <summary>
    ''' MyStrings is ByRef, so a Nothing argument is replaced by a new list that the caller
    ''' receives. An exception partway through leaves the names already added in place.
    ''' </summary>
    Private Sub ExtractAdditionMeasures(ByRef MyStrings As Cydalio.Common.Strings.CPStrings, _
                                        ByRef MyMeasure As Cydalio.Connectors.Olap.Measure)

        Dim MyMeasureGroup As Cydalio.Connectors.Olap.MeasureGroup
        Dim MyNewMeasure As Cydalio.Connectors.Olap.Measure
        Dim ExcludeFlag As Boolean

        Try
            If MyStrings Is Nothing Then
                MyStrings = New Cydalio.Common.Strings.CPStrings
            End If

            ' With no level, or no user measure groups, there is nothing to scan and MyStrings is
            ' returned unchanged.
            If MyMeasure.Level Is Nothing Then
                Exit Sub
            End If
            If MyMeasure.Level.UserMeasureGroups(False) Is Nothing Then
                Exit Sub
            End If
            If MyMeasure.Level.UserMeasureGroups(False).Count <= 0 Then
                Exit Sub
            End If

            For Each MyMeasureGroup In MyMeasure.Level.UserMeasureGroups(False)
                If MyMeasureGroup.Measures(False).Count > 0 Then
                    For Each MyNewMeasure In MyMeasureGroup.Measures(False)
                        ' The comparison is case-sensitive and leaves out the measure itself, so
                        ' its own name in its expression is never listed.
                        ExcludeFlag = Not String.Equals(MyNewMeasure.UniqueName, MyMeasure.UniqueName)
                        If ExcludeFlag = True Then
                            ' The match is a case-insensitive substring test: expression
                            ' "[Measures].[Sales] * 2" contains "[MEASURES].[SALES]" once
                            ' uppercased, so "[Measures].[Sales]" is added.
                            If UCase(MyMeasure.Expression).Contains(UCase(MyNewMeasure.UniqueName)) Then
                                MyStrings.Add(MyNewMeasure.UniqueName)
                            End If
                        End If
                    Next
                End If
            Next

        Catch ex As Exception
        End Try

    End Sub

    Private Sub ExtractWithMeasures(ByRef MyCube As Cydalio.Connectors.Olap.Cube, _
                                     ByRef MyUniqueName As String)

        Dim MyMeasureGroup As Cydalio.Connectors.Olap.MeasureGroup
        Dim MyMeasure As Cydalio.Connectors.Olap.Measure
        Dim MyLevel As Cydalio.Connectors.Olap.Level
        Dim ExtractFlag As Boolean

        Try
            If MyCube Is Nothing Then
                Exit Sub
            End If
            If MyCube.MeasureLevel Is Nothing Then
                Exit Sub
            End If

            MyLevel = MyCube.MeasureLevel

            If MyLevel.UserMeasureGroups(False) Is Nothing Then
                Exit Sub
            End If
            If MyLevel.UserMeasureGroups(False).Count <= 0 Then
                Exit Sub
            End If

            For Each MyMeasureGroup In MyLevel.UserMeasureGroups(False)
                If MyMeasureGroup.Measures(False).Count > 0 Then
                    For Each MyMeasure In MyMeasureGroup.Measures(False)
                        ' The name must equal MyUniqueName exactly, case included. A measure whose
                        ' Expression is empty or Nothing is skipped, because VB treats Nothing as
                        ' equal to "".
                        ExtractFlag = String.Equals(MyMeasure.UniqueName, MyUniqueName) AndAlso MyMeasure.Expression <> ""
                        If ExtractFlag = True Then
                            mvarParserMeasures.Add(MyMeasure)
                        End If
                    Next
                End If
            Next

        Catch ex As Exception
        End Try

    End Sub

End Class
End Namespace
