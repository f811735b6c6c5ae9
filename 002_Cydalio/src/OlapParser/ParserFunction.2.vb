' Builds the pipe-separated list of WITH member definitions that this parser function keeps in
' mvarWithExpression. ExtractWithExpression starts from the user measure named by the first
' parameter's value expression. It gathers related measure names and appends each resulting
' measure's WithMemberExpression, followed by "|". PrepareWithMembers calls that extraction first,
' then appends the definitions of the local calculated members named in the first parameter's
' members expression. Both methods read FunctionParameters(0) and write the shared fields
' mvarWithExpression and mvarParserMeasures.
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap

Namespace OlapParser
Partial Public Class ParserFunction

#Region "Declarations"

#End Region ' Declarations

#Region "With Expression"

    Public Sub PrepareWithMembers(ByRef MyCube As Cube)

        Dim MyParameter As ParserFunctionParameter
        Dim MyWithString As String
        Dim MyWithArray As Cydalio.Common.Strings.StringCollection
        Dim I As Integer
        Dim MyIndex As Integer
        Dim MyMeasure As CalculatedMember
        Dim MyString2() As String

        ' Resetting here, and again inside ExtractWithExpression, makes each call rebuild the
        ' expression rather than add to an earlier result.
        mvarWithExpression = ""
        ExtractWithExpression(MyCube)
        If String.IsNullOrEmpty(mvarWithExpression) Then
            mvarWithExpression = ""
        End If

        ' The calculated-member part needs a first parameter with a non-empty value expression;
        ' without one, only what ExtractWithExpression produced is kept.
        If FunctionParameters Is Nothing Then Exit Sub
        If FunctionParameters.Count <= 0 Then Exit Sub
        MyParameter = FunctionParameters(0)
        If MyParameter Is Nothing Then Exit Sub
        If String.IsNullOrEmpty(MyParameter.ValueExpression) Then Exit Sub

        MyWithString = String.Empty
        MyWithString = MyParameter.MembersExpression
        If String.IsNullOrEmpty(MyWithString) Then Exit Sub

        MyWithArray = New Cydalio.Common.Strings.StringCollection

        ' Splits the members expression into names: "[M].[A]||[M].[B]" yields "[M].[A]", an empty
        ' entry that is skipped, and "[M].[B]". If splitting throws, the exception is swallowed
        ' and the list keeps what was added so far. A string without "|" is taken as a single
        ' name.
        If MyWithString.Contains("|") Then
            Try
                MyString2 = MyWithString.Split(New Char() {"|"c})
                If MyString2 IsNot Nothing AndAlso MyString2.Length > 0 Then
                    For MyIndex = MyString2.GetLowerBound(0) To MyString2.GetUpperBound(0)
                        If MyString2(MyIndex) <> "" Then
                            MyString2(MyIndex) = MyString2(MyIndex).Replace("|", "")
                            If MyString2(MyIndex) <> "" Then
                                MyWithArray.Add(MyString2(MyIndex))
                            End If
                        End If
                    Next MyIndex
                End If
            Catch ex As Exception
            End Try
        Else
            MyWithArray.Add(MyWithString)
        End If

        If MyWithArray.Count > 0 Then
            For I = 0 To MyWithArray.Count - 1
                ' A name that the cube does not resolve to a local calculated member is skipped
                ' without any message.
                MyMeasure = MyCube.LocalCalculatedMemberFromUniqueName(MyWithArray.Item(I))
                If MyMeasure IsNot Nothing Then
                    ' Output from the extraction already ends with "|", so a separator is added
                    ' only when missing: "X|" plus "Y" gives "X|Y", and a further member "Z" gives
                    ' "X|YZ"-free "X|Y|Z".
                    If mvarWithExpression <> "" AndAlso Not mvarWithExpression.EndsWith("|") Then
                        mvarWithExpression = mvarWithExpression & "|"
                    End If
                    mvarWithExpression = mvarWithExpression & MyMeasure.WithMemberExpression(Nothing, "", "", PivotAxisIndex.AxisIndexUndefined)
                End If
            Next
        End If

    End Sub

    Public Sub ExtractWithExpression(ByRef MyCube As Cube)

        Dim MyParameter As ParserFunctionParameter
        Dim MyLevels As Cydalio.Connectors.Olap.Levels
        Dim MyLevel As Level
        Dim MyMeasure As Measure
        Dim MyMeasuresCube As CVMeasures
        Dim MyStrings As Cydalio.Common.Strings.CPStrings
        Dim MyTime As Integer
        Dim MyUserMeasure As String
        Dim MyMeasureGroup As MeasureGroup
        Dim MyMeasureGroups As MeasureGroups

        mvarWithExpression = ""
        MyUserMeasure = ""
        MyParameter = Nothing
        ' Only the first parameter is read; its value expression is the name of the user measure
        ' to start from.
        If FunctionParameters.Count > 0 Then
            MyParameter = FunctionParameters(0)
        End If

        If MyParameter IsNot Nothing AndAlso MyParameter.ValueExpression IsNot Nothing Then
            If Not String.Equals(MyParameter.ValueExpression, String.Empty) Then
                MyUserMeasure = MyParameter.ValueExpression
            End If
        End If
        If MyUserMeasure = "" Then Exit Sub

        MyMeasuresCube = New CVMeasures
        If MyCube Is Nothing Then Exit Sub
        If MyCube.Dimensions Is Nothing Then Exit Sub
        If MyCube.Dimensions.Count <= 0 Then Exit Sub

        ' Überprüfen, ob Levels angegeben wurden.
        MyLevels = MyCube.Dimensions(0).Hierarchies(0).Levels
        If MyLevels IsNot Nothing AndAlso MyLevels.Count > 0 Then
            ' Im cubes wird nach allen Messungen gesucht.
            For Each MyLevel In MyLevels
                ' Both the default UserMeasureGroups collection and the one returned for False are
                ' walked, each contributing its Measures(False) to the search list.
                MyMeasureGroups = MyLevel.UserMeasureGroups
                If MyMeasureGroups IsNot Nothing AndAlso MyMeasureGroups.Count > 0 Then
                    For Each MyMeasureGroup In MyMeasureGroups
                        If MyMeasureGroup.Measures(False) IsNot Nothing AndAlso MyMeasureGroup.Measures(False).Count > 0 Then
                            For Each MyMeasure In MyMeasureGroup.Measures(False)
                                MyMeasuresCube.Add(MyMeasure)
                            Next
                        End If
                    Next
                End If
                MyMeasureGroups = MyLevel.UserMeasureGroups(False)
                If MyMeasureGroups IsNot Nothing AndAlso MyMeasureGroups.Count > 0 Then
                    For Each MyMeasureGroup In MyMeasureGroups
                        If MyMeasureGroup.Measures(False) IsNot Nothing AndAlso MyMeasureGroup.Measures(False).Count > 0 Then
                            For Each MyMeasure In MyMeasureGroup.Measures(False)
                                MyMeasuresCube.Add(MyMeasure)
                            Next
                        End If
                    Next
                End If
            Next
        End If

        If MyMeasuresCube Is Nothing Then Exit Sub
        If MyMeasuresCube.Count <= 0 Then Exit Sub
        ' The named measure must be found among the collected measures and must be user-defined;
        ' otherwise no WITH expression is produced.
        If MyMeasuresCube.Item(MyUserMeasure) Is Nothing Then Exit Sub
        If MyMeasuresCube.Item(MyUserMeasure).Scope <> MeasureScopeEnum.UserDefined Then Exit Sub

        ' Liste der Messungen
        mvarParserMeasures = New Measures()
        mvarParserMeasures.Add(MyMeasuresCube.Item(MyUserMeasure))

        If mvarParserMeasures.Count > 0 Then
            ' The unique names start with the chosen measure, and this shared list is handed to
            ' ExtractAdditionMeasures for each measure.
            MyStrings = New Cydalio.Common.Strings.CPStrings
            For Each MyMeasure In mvarParserMeasures
                MyStrings.Add(MyMeasure.UniqueName)
            Next MyMeasure
            For Each MyMeasure In mvarParserMeasures
                ExtractAdditionMeasures(MyStrings, MyMeasure)
            Next
            If MyStrings.Count > 0 Then
                ' mvarParserMeasures is cleared before ExtractWithMeasures runs for each collected
                ' name. The loop below therefore only sees the measures those calls put back into
                ' it.
                mvarParserMeasures.Clear()
                For MyTime = 0 To MyStrings.Count - 1
                    ExtractWithMeasures(MyCube, MyStrings(MyTime))
                Next
            End If
        End If

        If mvarParserMeasures.Count > 0 Then
            For Each MyMeasure In mvarParserMeasures
                ' Each non-empty definition is followed by "|", so a non-empty result ends with
                ' the separator, which PrepareWithMembers checks before appending.
                If MyMeasure.WithMemberExpression <> "" Then
                    mvarWithExpression = mvarWithExpression & MyMeasure.WithMemberExpression & "|"
                End If
            Next
        End If

    End Sub

#End Region ' With Expression

End Class
End Namespace
