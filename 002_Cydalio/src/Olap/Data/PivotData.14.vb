' Builds MDX query text for the pivot in the PivotData partial class and keeps its
' calculated-member state in step with it. Query text is assembled as "|"-separated tokens from
' the stored WITH, FROM and WHERE clauses and the pivot axes, then passed whole to
' CommonRoutines.FormatMdxSyntax. The two NON EMPTY checks read the leading text of axis 0 or axis
' 1, so the query builder can repeat that keyword outside the Extract wrapper. The WITH helpers
' share the PivotWithMembers collection: one clears it and hands it with WITH text to
' CommonRoutines, and the other rebuilds WITH text from whatever entries it holds.
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Strings

Namespace Olap.Data
    Partial Public Class PivotData
        Implements IPivotData

        ''' <summary>
        ''' Builds an MDX statement whose tokens are joined with "|" markers, and CleanMdx then
        ''' turns the whole text into the final query. Only the axis named by MyPivotAxis is wrapped
        ''' in Extract, which limits its tuples to the hierarchies in MyHeirarchies. If anything
        ''' throws, or the axis is unmatched, "" is returned.
        ''' </summary>
        Public Function GetMdx(ByRef MyHeirarchies As CPStrings, ByVal MyFilter As String, ByVal MyPivotAxis As PivotAxisIndex) As String
            ' Index is reused by the hierarchy loops of both branches, and MyDimensions collects
            ' dimension-property text from the wrapped axis only.
            Dim Index As Integer
            Dim MyMdx As String = "", MyDimensions As String = "", MyHeirarchyList As String = ""

            Try
                ' An axis value other than Column or Row matches no case, so MyMdx stays empty and
                ' is returned unchanged.
                Select Case MyPivotAxis
                    Case PivotAxisIndex.Column
                        If Me.WithClause <> "" Then
                            MyMdx = MyMdx & "WITH|" & Me.WithClause & "|"
                        End If
                        MyMdx = MyMdx & "SELECT|"
                        ' This is tested before the count check, but it is False whenever
                        ' PivotAxes is empty, so NON EMPTY is never emitted without an axis to
                        ' follow it.
                        If Me.IsNonEmptyDefinedOnColumn Then
                            MyMdx = MyMdx & "NON EMPTY|"
                        End If
                        If PivotAxes.Count > 0 Then
                            MyMdx = MyMdx & "Extract|"
                            MyMdx = MyMdx & "(|"
                            ' The axis set goes in without its dimension properties. Those are
                            ' gathered in MyDimensions and emitted after the closing parenthesis,
                            ' so they apply to the Extract result.
                            MyMdx = MyMdx & PivotAxes(0).NoDimensionPropertiesString & "|"
                            MyDimensions = MyDimensions & PivotAxes(0).DimensionPropertiesString(True)
                            MyMdx = MyMdx & ",|"
                            MyHeirarchyList = ""
                            ' Joins the hierarchy names with commas. For items
                            ' "[Product].[Category]" and "[Time].[Year]", the list becomes
                            ' "[Product].[Category],[Time].[Year]".
                            For Index = 0 To MyHeirarchies.Count - 1
                                If MyHeirarchyList <> "" Then
                                    MyHeirarchyList = MyHeirarchyList & ","
                                End If
                                MyHeirarchyList = MyHeirarchyList & MyHeirarchies.Item(Index)
                            Next
                            MyMdx = MyMdx & MyHeirarchyList & "|"
                            MyMdx = MyMdx & ")|"
                            If MyDimensions <> "" Then
                                MyMdx = MyMdx & GetDimensionPropertyClause(MyDimensions, MyHeirarchies, "")
                            End If
                            MyMdx = MyMdx & "ON AXIS(0)|"
                        End If
                        ' The second axis is copied as its own Mdx text, unchanged, with no
                        ' Extract wrapper.
                        If PivotAxes.Count > 1 Then
                            MyMdx = MyMdx & ",|"
                            MyMdx = MyMdx & PivotAxes(1).Mdx & "|"
                            MyMdx = MyMdx & "ON AXIS(1)|"
                        End If
                        MyMdx = MyMdx & "FROM|"
                        MyMdx = MyMdx & Me.FromClause & "|"
                        ' A caller filter replaces the stored WhereClause entirely. If
                        ' GetWhereMdxCommand turns it into empty text, the query gets no WHERE at
                        ' all rather than falling back to WhereClause.
                        If Not String.IsNullOrEmpty(MyFilter) Then
                            Dim MyWhere As String = GetWhereMdxCommand(MyFilter, True)
                            If Not String.IsNullOrEmpty(MyWhere) Then
                                MyMdx = MyMdx & "WHERE|" & MyWhere
                            End If
                        Else
                            If Me.WhereClause <> "" Then
                                MyMdx = MyMdx & "WHERE|" & Me.WhereClause
                            End If
                        End If
                        ' This runs only inside a matched case, so an unmatched axis skips
                        ' formatting and returns empty text.
                        MyMdx = Cydalio.Common.Constants.CommonRoutines.FormatMdxSyntax(MyMdx)

                    Case PivotAxisIndex.Row
                        If Me.WithClause <> "" Then
                            MyMdx = MyMdx & "WITH|" & Me.WithClause & "|"
                        End If
                        MyMdx = MyMdx & "SELECT|"
                        ' Axis 0 is read here without a count check. With no axes, the indexing
                        ' throws and the Catch returns an empty string.
                        MyMdx = MyMdx & PivotAxes(0).Mdx & "|"
                        MyMdx = MyMdx & "ON AXIS(0)|"
                        If PivotAxes.Count > 1 Then
                            MyMdx = MyMdx & ",|"
                            ' For rows, NON EMPTY comes after the comma that separates the axes,
                            ' because it belongs to the axis 1 specification.
                            If Me.IsNonEmptyDefinedOnRow Then
                                MyMdx = MyMdx & "NON EMPTY|"
                            End If
                            MyMdx = MyMdx & "Extract|"
                            MyMdx = MyMdx & "(|"
                            MyMdx = MyMdx & PivotAxes(1).NoDimensionPropertiesString & "|"
                            MyDimensions = MyDimensions & PivotAxes(1).DimensionPropertiesString(True)
                            MyMdx = MyMdx & ",|"
                            MyHeirarchyList = ""
                            For Index = 0 To MyHeirarchies.Count - 1
                                If MyHeirarchyList <> "" Then
                                    MyHeirarchyList = MyHeirarchyList & ","
                                End If
                                MyHeirarchyList = MyHeirarchyList & MyHeirarchies.Item(Index)
                            Next
                            MyMdx = MyMdx & MyHeirarchyList & "|"
                            MyMdx = MyMdx & ")|"
                            If MyDimensions <> "" Then
                                MyMdx = MyMdx & GetDimensionPropertyClause(MyDimensions, MyHeirarchies, "")
                            End If
                            MyMdx = MyMdx & "ON AXIS(1)|"
                        End If
                        MyMdx = MyMdx & "FROM|"
                        MyMdx = MyMdx & Me.FromClause & "|"
                        If Not String.IsNullOrEmpty(MyFilter) Then
                            Dim MyWhere As String = GetWhereMdxCommand(MyFilter, True)
                            If Not String.IsNullOrEmpty(MyWhere) Then
                                MyMdx = MyMdx & "WHERE|" & MyWhere
                            End If
                        Else
                            If Me.WhereClause <> "" Then
                                MyMdx = MyMdx & "WHERE|" & Me.WhereClause
                            End If
                        End If
                        MyMdx = Cydalio.Common.Constants.CommonRoutines.FormatMdxSyntax(MyMdx)
                End Select
            Catch ex As Exception
                ' Any failure, whether from indexing an axis or inside a helper, discards the
                ' partial text, so callers get either a formatted statement or an empty string.
                MyMdx = ""
            End Try
            Return MyMdx
        End Function

        ''' <summary>
        ''' Reports whether axis 0's Mdx starts with NON EMPTY, ignoring case and surrounding
        ''' spaces. A Nothing or empty PivotAxes gives False.
        ''' </summary>
        Public ReadOnly Property IsNonEmptyDefinedOnColumn() As Boolean
            Get
                Dim myValue As Boolean
                Dim myCondition As Boolean
                If PivotAxes Is Nothing Then
                    myCondition = True
                Else
                    myCondition = PivotAxes.Count <= 0
                End If

                'also no rows case
                If myCondition = True Then
                    myValue = False
                Else
                    If PivotAxes.Count > 0 Then
                        ' Compares the first Len("NON EMPTY") = 9 characters after trimming and
                        ' upper-casing. So "  non empty {[A].Members}" yields True, while
                        ' "NONEMPTY {...}" yields False because its first nine characters are
                        ' "NONEMPTY ".
                        If UCase(Left(Trim(Me.PivotAxes(0).Mdx), Len("NON EMPTY"))).Equals("NON EMPTY") Then
                            myValue = True
                        Else
                            myValue = False
                        End If
                    Else
                        myValue = False
                    End If
                End If

                Return myValue
            End Get
        End Property

        ''' <summary>
        ''' Applies the same test as the column check, but to axis 1. A pivot with only one axis
        ''' returns False through the Count &gt; 1 branch.
        ''' </summary>
        Public ReadOnly Property IsNonEmptyDefinedOnRow() As Boolean
            Get
                Dim myValue As Boolean
                Dim myCondition As Boolean
                If PivotAxes Is Nothing Then
                    myCondition = True
                Else
                    myCondition = PivotAxes.Count <= 0
                End If

                'also no rows case
                If myCondition = True Then
                    myValue = False
                Else
                    If PivotAxes.Count > 1 Then
                        If UCase(Left(Trim(Me.PivotAxes(1).Mdx), Len("NON EMPTY"))).Equals("NON EMPTY") Then
                            myValue = True
                        Else
                            myValue = False
                        End If
                    Else
                        myValue = False
                    End If
                End If

                Return myValue
            End Get
        End Property

        ''' <summary>
        ''' Stores the given WITH text in WithClause, then returns WITH text rebuilt from
        ''' PivotWithMembers rather than the text passed in. Empty input, or no members, gives an
        ''' empty string, and empty input also leaves WithClause unchanged.
        ''' </summary>
        Public Function GetWithMdx(ByVal MyWithMdx As String) As String

            Dim myEvaluationString As String = String.Empty
            Dim myWith As PivotWithMember

            Try
                If Not String.IsNullOrEmpty(MyWithMdx) Then
                    Me.WithClause = MyWithMdx

                    If Me.PivotWithMembers.Count > 0 Then
                        myEvaluationString = ""

                        If Me.PivotWithMembers.Count > 0 Then
                            For Each myWith In Me.PivotWithMembers
                                ' Each expression gets a leading space and a closing "|". With
                                ' members "A" and "B", the string becomes " A| B|", and the wrap
                                ' below turns it into "WITH| A| B||".
                                myEvaluationString = myEvaluationString & " " & myWith.Expression & "|"
                            Next
                        End If

                        If myEvaluationString <> "" Then myEvaluationString = "WITH|" & myEvaluationString & "|"
                    End If
                End If
            Catch ex As Exception
                ' On failure the stored WithClause is returned instead. It already holds the new
                ' text whenever the assignment above completed.
                myEvaluationString = Me.WithClause
            End Try

            Return myEvaluationString

        End Function

        ''' <summary>
        ''' Resets PivotWithMembers on every call, so empty or Nothing input leaves the collection
        ''' empty. Otherwise the collection and mvarCube are passed, with the text, to
        ''' CommonRoutines.ExtractWithMembers.
        ''' </summary>
        Public Sub ExtractWithMembers(ByVal MyWithMdx As String)

            If Me.PivotWithMembers.Count > 0 Then
                Me.PivotWithMembers.Clear()
            End If

            If Not String.IsNullOrEmpty(MyWithMdx) Then
                CommonRoutines.ExtractWithMembers(mvarCube, Me.PivotWithMembers, MyWithMdx)
            End If

        End Sub
    End Class
End Namespace
