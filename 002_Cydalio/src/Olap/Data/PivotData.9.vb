' Left out of the build: MDX builders of PivotData (insert/add dimension, drill down, isolate, remove member) written against another pivot model; nothing calls them; see README.
Imports Cydalio.Utils
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.DataAccessLayer
Imports Cydalio.Olap.CalculationLayer

Namespace Olap.Data
    Partial Public Class PivotData
        Implements IPivotData

        ''' <summary>
        ''' Builds pipe-separated query tokens for both axes and stores the result in CellSet. An
        ''' empty CellSet means a fresh query with SELECT, ON AXIS and WHERE tokens. Otherwise each
        ''' axis is wrapped in a CrossJoin. Any exception is swallowed, and the return value is then
        ''' empty.
        ''' </summary>
        Public Function GetAddDimensionMdx(ByRef MyHierarchy As Hierarchy, ByVal MyMember As IPivotMember, ByVal MySet As String, ByVal MyWithMemberExpression As String, Optional ByVal MyNonEmptyOnRow As Boolean = False, Optional ByVal MyDimensionPosition As Integer = 1) As String

            Dim Mdx As String = ""

            Dim MdxSet As String = ""
            Dim WithMember As String = ""
            Dim WhereMember As String = ""
            Dim WithLevel As String = ""
            Dim Temp As String = ""

            Dim SelectClause As String = ""
            Dim i As Integer, j As Integer, k As Integer, l As Integer, m As Integer, o As String, p As String, q As Integer, y As Integer, z As Integer, ub As Integer
            Dim prevOrders As List(Of String)
            Dim FirstIteration As Boolean
            Dim TotalRowUB As Integer
            Dim TotalColumnUB As Integer
            Dim RowCurrent As Integer
            Dim RowUB As Integer
            Dim RowDeep As Integer
            Dim WhereClause As String = ""
            Dim HasCrossJoin As Boolean
            Dim jt As Integer, ibase As String, IsRow As Integer = 1
            Dim pOrders As List(Of String)

            Dim rowIndex As PivotAxisIndex

            Try
                ' FirstIteration is fixed here, before CellSet is rewritten below, so both axis
                ' passes see the same answer. Under Visual Basic string comparison, a CellSet of
                ' Nothing also counts as empty, which starts a fresh query.
                FirstIteration = Not (Me.CellSet <> "")
                'For Dimension Properties
                Temp = ""
                MdxSet = ""
                WithMember = ""

                'Check whether the currently added member is added by "expand"
                Dim HasExpandedMember As Boolean
                ' The default position of 1, like any non-zero value, turns on the brace tokens
                ' around a CrossJoin. Position 0 turns them off.
                HasExpandedMember = (MyDimensionPosition <> 0)

                'Check if SELECT statement needs to be added back
                Dim AddBackSelectClause As Boolean

                ' The SELECT-side, FROM and WHERE flags below are all true only for position 0.
                ' They are the inverse of HasExpandedMember, so a call gets either the clause
                ' tokens or the braces, never both.
                AddBackSelectClause = (MyDimensionPosition = 0)

                'Check if FROM statement needs to be added back
                Dim AddBackFromClause As Boolean

                AddBackFromClause = (MyDimensionPosition = 0)

                'Check if it is a pagingFields
                Dim AddBackOnPage As Boolean

                AddBackOnPage = (MyDimensionPosition = 0)


                ' The local WhereClause is rebuilt from the hierarchy only when the instance's
                ' WhereClause is non-empty. Otherwise no WHERE token can be emitted later.
                If Not Me.WhereClause = "" Then
                    WhereClause = Me.GetWhereClause(MyHierarchy)
                Else
                    WhereClause = ""
                End If

                ' Pass 0 builds the axis 0 tokens and pass 1 the axis 1 tokens. The two passes
                ' mirror each other except for the separator and the AXIS number.
                For IsRow = 0 To 1

                    prevOrders = New List(Of String)

                    If IsRow = 0 Then
                        ' A CrossJoin wrapper is emitted only when the axis holds more than one
                        ' set.
                        HasCrossJoin = Me.AxisSets(0).Count > 1
                        If FirstIteration Then
                            Temp = Temp & "SELECT|"
                        Else
                            Temp = Temp & "CrossJoin|(|"
                        End If
                        ub = CInt(Me.AxisSets(0).Count) - 1
                        TotalRowUB = CInt(Me.AxisSets(0)(0).Count) - 1
                        For j = 0 To ub
                            For k = 0 To CInt(Me.AxisSets(0)(0).Count) - 1

                                ' Matching uses reference identity (Is), so a different Hierarchy
                                ' object with the same content does not match.
                                If MyHierarchy Is Me.AxisSets(0)(j)(k).Hierarchy Then
                                    RowDeep = k

                                    ' q is the last index of the matched position. The loops below
                                    ' copy items from index 2 up to q, so a Count of 4 appends the
                                    ' hierarchies of items 2 and 3, and a Count of 2 or less
                                    ' appends none.
                                    q = Me.axisSets(0)(j)(k).Count - 1


                                    'For Dimension Properties
                                    If AddBackSelectClause Then
                                        Temp = Temp & "DIMENSION PROPERTIES|"
                                    End If
                                    ' MySet is written before the trailing hierarchies, and
                                    ' MyMember is later written before the same hierarchies again.
                                    ' For example, a fresh query at position 0 with one set, MySet
                                    ' "S", member "M" and one trailing hierarchy "H" gives
                                    ' SELECT|DIMENSION PROPERTIES|S|H|FROM|M|H|ON AXIS(0)|.
                                    Temp = Temp & MySet & "|"
                                    For y = 2 To CInt(q)
                                        Temp = Temp & Me.AxisSets(0)(j)(k)(y).Hierarchy.GetMdx & "|"
                                    Next

                                    'For New Hierarchy
                                    If AddBackFromClause Then
                                        Temp = Temp & "FROM|"
                                    End If
                                    If HasCrossJoin Then
                                        If FirstIteration Then
                                            Temp = Temp & "CrossJoin|(|"
                                        End If

                                        If HasExpandedMember Then
                                            Temp = Temp & "{|"
                                        End If
                                    End If

                                    'For New Hierarchy
                                    Temp = Temp & MyMember.GetMdx & "|"

                                    For y = 2 To CInt(q)
                                        Temp = Temp & Me.AxisSets(0)(j)(k)(y).Hierarchy.GetMdx & "|"
                                    Next


                                    ' Only the first matching position within a set is used, but
                                    ' the outer loop still goes on to the next set.
                                    Exit For

                                End If

                            Next

                            ' The comma token goes between sets and not after the last one. It is
                            ' written whether or not the set contained a match.
                            If (j <> ub) Then
                                Temp = Temp & ",|"
                            End If


                        Next

                        ' The closing brace and parenthesis are written once, after all sets of
                        ' the axis.
                        If HasCrossJoin Then
                            If HasExpandedMember Then
                                Temp = Temp & "}|"
                            End If
                            If FirstIteration Then
                                Temp = Temp & ")|"
                            End If
                        End If


                        ' The AXIS marker is emitted only for a fresh query.
                        If FirstIteration Then
                            Temp = Temp & "ON AXIS(0)|"
                        End If


                    Else
                        HasCrossJoin = Me.AxisSets(1).Count > 1
                        If FirstIteration Then
                            ' In a fresh query a comma token separates the two axes. Otherwise the
                            ' second axis opens its own CrossJoin.
                            Temp = Temp & ",|"
                        Else
                            Temp = Temp & "CrossJoin|(|"
                        End If
                        ub = CInt(Me.AxisSets(1).Count) - 1

                        TotalColumnUB = CInt(Me.AxisSets(1)(0).Count) - 1
                        For j = 0 To ub

                            For k = 0 To CInt(Me.AxisSets(1)(0).Count) - 1

                                If MyHierarchy Is Me.AxisSets(1)(j)(k).Hierarchy Then
                                    ' RowDeep records the matched position index on this axis as
                                    ' well, overwriting any value from axis 0.
                                    RowDeep = k

                                    q = Me.AxisSets(1)(j)(k).Count - 1


                                    'For Dimension Properties
                                    If AddBackSelectClause Then
                                        Temp = Temp & "DIMENSION PROPERTIES|"
                                    End If
                                    Temp = Temp & MySet & "|"
                                    For y = 2 To CInt(q)
                                        Temp = Temp & Me.AxisSets(1)(j)(k)(y).Hierarchy.GetMdx & "|"
                                    Next

                                    'For New Hierarchy
                                    If AddBackFromClause Then
                                        Temp = Temp & "FROM|"
                                    End If
                                    If HasCrossJoin Then
                                        If FirstIteration Then
                                            Temp = Temp & "CrossJoin|(|"
                                        End If

                                        If HasExpandedMember Then
                                            Temp = Temp & "{|"
                                        End If
                                    End If

                                    Temp = Temp & MyMember.GetMdx & "|"


                                    For y = 2 To CInt(q)
                                        Temp = Temp & Me.AxisSets(1)(j)(k)(y).Hierarchy.GetMdx & "|"
                                    Next
                                    Exit For
                                End If

                            Next

                            If (j <> ub) Then
                                Temp = Temp & ",|"
                            End If

                        Next

                        If HasCrossJoin Then
                            If HasExpandedMember Then
                                Temp = Temp & "}|"
                            End If
                            If FirstIteration Then
                                Temp = Temp & ")|"
                            End If
                        End If

                        If FirstIteration Then
                            Temp = Temp & "ON AXIS(1)|"
                        End If

                    End If

                    ' After pass 0 the axis 0 tokens replace whatever CellSet held, and Temp is
                    ' cleared so pass 1 starts from nothing.
                    If IsRow = 0 Then
                        Mdx = Temp
                        Me.CellSet = Mdx
                        Temp = ""
                    Else
                        'Where Clause
                        If AddBackOnPage Then
                            ' The WHERE token is added only for position 0, on a fresh query, with
                            ' a non-empty where clause. The clause text is put inside parentheses
                            ' within a single token.
                            If FirstIteration Then
                                If WhereClause <> "" Then
                                    Temp = Temp & "WHERE|( " & WhereClause & " )|"
                                End If
                            End If
                        End If

                        ' Pass 1 appends its tokens to the axis 0 tokens already stored, so
                        ' CellSet ends up holding the whole token string.
                        Mdx = Me.CellSet & Temp

                        Me.CellSet = Mdx

                    End If


                Next

            Catch ex As Exception
                ' The return value is cleared, but CellSet keeps any axis 0 tokens stored before
                ' the failure.
                Mdx = ""
            End Try

            Return Mdx
        End Function

    End Class
End Namespace
