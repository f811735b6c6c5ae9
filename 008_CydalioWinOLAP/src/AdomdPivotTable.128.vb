' Keeps a cube-backed pivot table's query up to date. One routine stores a parser builder in
' `mvarParserBuilder`, creating a default builder if none is given. It then rebuilds
' `mvarPivotData` from the builder's MDX text, or from the default MDX when that text is empty.
' The other routine rewrites `CommandText` by swapping changed parameter values into it, then
' passes the result to `ExecuteQuery`.
Imports System.Text

Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits PivotTable


    Private Sub ParseParserBuilder(ByVal MyParserBuilder As ParserBuilder)
        Dim str As String
        ' The pivot data's cube, else the data source's: a new table has no pivot data yet.
        Dim MyCube As Cube = If(Me.Cube, mvarDataSource.Cube)

        ' Without a cube, the builder field and the pivot data keep their earlier values.
        If MyCube Is Nothing Then
            Exit Sub
        End If

        str = CStr(MyParserBuilder)
        mvarParserBuilder = MyParserBuilder

        If mvarParserBuilder Is Nothing Then
            mvarParserBuilder = New ParserBuilder(MyCube)
            mvarParserBuilder.PrepareDefaultParserObjects()
        End If

        If String.IsNullOrEmpty(str) Then
            str = mvarParserBuilder.DefaultMdx
        End If

        If Not String.IsNullOrEmpty(str) Then
            ' `KeepPivotMeasures` runs just before `mvarPivotData` is replaced.
            Me.KeepPivotMeasures()
            mvarPivotData = New PivotData(MyCube, str, False)
        End If
    End Sub




    Public Overrides Sub ExecuteParameters()
        ' With no parameters, no query is run at all.
        If Me.PivotParameters.Count <= 0 Then
            Exit Sub
        End If

        Dim str As String = Me.CommandText
        Dim position As Integer
        Dim occurrence As Integer
        Dim length As Integer
        Dim start As Integer
        Dim key As StringBuilder

        For Each pp As PivotParameter In Me.PivotParameters
            ' A parameter whose current value equals its default leaves the text unchanged.
            If Not String.Equals(pp.DefaultValue, pp.CurrentValue) Then
                position = 0
                occurrence = 0
                start = 0
                Do While True
                    ' Matching ignores case because both strings are upper-cased. The search
                    ' restarts one character after the previous hit, so overlapping matches are
                    ' counted too. If the text has fewer matches than pp.StartPosition, start stays 0
                    ' and this parameter is skipped.
                    position = InStr(position + 1, UCase(str), UCase(pp.DefaultValue), CompareMethod.Binary)
                    If position > 0 Then
                        occurrence = occurrence + 1
                        If pp.StartPosition = occurrence Then
                            start = position
                            Exit Do
                        End If
                    Else
                        Exit Do
                    End If
                Loop

                If start > 0 Then
                    length = Len(pp.DefaultValue)
                    ' Single mode replaces only the chosen hit. For example, with text "A x B x",
                    ' default "x", current "y" and `StartPosition` 2, the hit is at 7, giving "A x
                    ' B " + "y" + "" = "A x B y".
                    If pp.SubstituteMode = PivotParameterSubstituteEnum.ParamSubstituteSingle Then
                        key = New StringBuilder(String.Empty)
                        key.Append(Strings.Left(str, start - 1))
                        key.Append(pp.CurrentValue)
                        key.Append(Mid(str, start + length))
                        str = key.ToString
                    Else
                        ' Every other mode replaces all occurrences, and `Replace` here matches
                        ' case exactly.
                        str = Replace(str, pp.DefaultValue, pp.CurrentValue, 1, -1, CompareMethod.Binary)
                    End If
                End If
            End If
        Next

        ' Empty text after rewriting is not executed.
        If Not String.IsNullOrEmpty(str) Then
            ExecuteQuery(str, True)
        End If
    End Sub

End Class
