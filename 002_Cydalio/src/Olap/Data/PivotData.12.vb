' Left out of the build: MDX builders of PivotData (insert/add dimension, drill down, isolate, remove member) written against another pivot model; nothing calls them; see README.
Imports System.Text
Imports Cydalio.Common.ConversionUtility
Imports Cydalio.Olap.ConnectionUtility
Imports Cydalio.Olap.PivotUtility
Imports Cydalio.Olap.QueryUtility
Imports Cydalio.Olap.SqlUtility

Namespace Olap.Data

    Partial Public Class PivotData

        Implements IPivotData

        ''' <summary>
        ''' Returns MDX to non-destructively isolate the supplied member along its axis.
        ''' </summary>
        ''' <param name="MyMember">Pivot Member instance to isolate along.</param>
        ''' <returns>String MDX statement.</returns>
        Public Function GetIsolateMemberMdx(ByVal MyMember As IPivotMember) As String

            Dim Mdx As String = Nothing
            Dim ColumnSet As String = Nothing
            Dim ColumnProperties As String = Nothing
            Dim RowSet As String = Nothing
            Dim RowProperties As String = Nothing
            Dim Sql As StringBuilder = Nothing
            Dim HasAxis As Boolean = Nothing
            Dim HasItem As Boolean = Nothing

            Sql = New StringBuilder(String.Empty)

            ' Sets and property lists start as empty strings rather than Nothing, so the later <>
            ' "" tests decide which axes and clauses appear.
            RowSet = String.Empty
            ColumnSet = String.Empty
            RowProperties = String.Empty
            ColumnProperties = String.Empty

            ' Axis 0 of PivotAxes supplies the column set and axis 1 the row set. With no axes,
            ' both stay empty and each case below returns String.Empty.
            HasAxis = PivotAxes.Count > 0
            If HasAxis Then
                ColumnSet = PivotAxes(0).MdxSet
                ' The DimensionPropertiesMdx(True) result is kept for the DIMENSION PROPERTIES
                ' clause of the same axis.
                ColumnProperties = ColumnProperties & PivotAxes(0).DimensionPropertiesMdx(True)
            End If

            HasAxis = PivotAxes.Count > 1
            If HasAxis Then
                RowSet = PivotAxes(1).MdxSet
                RowProperties = RowProperties & PivotAxes(1).DimensionPropertiesMdx(True)
            End If

            ' Only the member's own axis is wrapped in Filter, and the other axis is emitted
            ' unchanged. Any AxisIndex other than Columns or Rows yields String.Empty.
            Select Case MyMember.AxisIndex

                Case PivotAxisIndex.Columns
                    HasAxis = ColumnSet <> ""
                    ' The Columns case needs only a column set and the rows are optional, so a
                    ' pivot with one axis gives a query with AXIS(0) alone.
                    If HasAxis Then

                        HasItem = WithClause <> ""
                        If HasItem Then
                            ' Each clause is appended as pipe-delimited segments for FormatMdx.
                            ' PivotAxes and the clause fields are only read, so the isolation
                            ' exists only in the returned text.
                            Sql.Append("WITH|" & WithClause & "|")
                        End If

                        Sql.Append("SELECT|")

                        HasItem = NonEmptyColumns
                        If HasItem Then
                            Sql.Append("NON EMPTY|")
                        End If

                        ' Filter keeps only the tuples in which the member's hierarchy currently
                        ' sits on that member. For example, with a column set over years and the
                        ' member 2020, only the 2020 tuples remain on axis 0.
                        Sql.Append("Filter|")
                        Sql.Append("(|")
                        Sql.Append(ColumnSet)
                        Sql.Append(", |")
                        ' The hierarchy is reached through MyMember.Level, so MyMember must have a
                        ' Level with a Hierarchy. MemberMdx gives the expression on the right of
                        ' IS.
                        Sql.Append(MyMember.Level.Hierarchy.UniqueName & ".CurrentMember IS " & MyMember.MemberMdx() & "|")
                        Sql.Append(")|")

                        HasItem = ColumnProperties <> ""
                        If HasItem Then
                            Sql.Append("DIMENSION PROPERTIES|")
                            Sql.Append(ColumnProperties & "|")
                        End If

                        Sql.Append("ON AXIS(0)|")

                        ' The row axis, with its own NON EMPTY flag and properties, is added only
                        ' when a second axis exists.
                        HasItem = RowSet <> ""
                        If HasItem Then

                            Sql.Append(",|")

                            HasItem = NonEmptyRows
                            If HasItem Then
                                Sql.Append("NON EMPTY|")
                            End If

                            Sql.Append(RowSet)

                            HasItem = RowProperties <> ""
                            If HasItem Then
                                Sql.Append("DIMENSION PROPERTIES|")
                                Sql.Append(RowProperties & "|")
                            End If

                            Sql.Append("ON AXIS(1)|")

                        End If

                        ' The cube reference and slicer come from FromClause and WhereClause, so
                        ' the slicers already on the pivot still apply to the isolated view.
                        Sql.Append("FROM|")
                        Sql.Append(FromClause & "|")

                        HasItem = WhereClause <> ""
                        If HasItem Then
                            Sql.Append("WHERE|" & WhereClause)
                        End If

                        Mdx = FormatMdx(Sql.ToString())

                    Else
                        Mdx = String.Empty
                    End If

                Case PivotAxisIndex.Rows
                    ' Isolating a row member needs both axes. When PivotAxes has a count of 1,
                    ' RowSet is empty and the result is String.Empty even though a column set
                    ' exists.
                    HasItem = ColumnSet <> "" AndAlso RowSet <> ""
                    If HasItem Then

                        ' HasAxis is reused here as the flag for the WITH clause and no longer
                        ' means that an axis is present.
                        HasAxis = WithClause <> ""
                        If HasAxis Then
                            Sql.Append("WITH|" & WithClause & "|")
                        End If

                        Sql.Append("SELECT|")

                        HasItem = NonEmptyColumns
                        If HasItem Then
                            Sql.Append("NON EMPTY|")
                        End If

                        Sql.Append(ColumnSet)

                        HasItem = ColumnProperties <> ""
                        If HasItem Then
                            Sql.Append("DIMENSION PROPERTIES|")
                            Sql.Append(ColumnProperties & "|")
                        End If

                        Sql.Append("ON AXIS(0)|")
                        Sql.Append(",|")

                        HasItem = NonEmptyRows
                        If HasItem Then
                            Sql.Append("NON EMPTY|")
                        End If

                        ' This is the same Filter construction as the Columns case, applied to the
                        ' row set on AXIS(1) while the column set stays whole.
                        Sql.Append("Filter|")
                        Sql.Append("(|")
                        Sql.Append(RowSet)
                        Sql.Append(", |")
                        Sql.Append(MyMember.Level.Hierarchy.UniqueName & ".CurrentMember IS " & MyMember.MemberMdx() & "|")
                        Sql.Append(")|")

                        HasItem = RowProperties <> ""
                        If HasItem Then
                            Sql.Append("DIMENSION PROPERTIES|")
                            Sql.Append(RowProperties & "|")
                        End If

                        Sql.Append("ON AXIS(1)|")

                        Sql.Append("FROM|")
                        Sql.Append(FromClause & "|")

                        HasItem = WhereClause <> ""
                        If HasItem Then
                            Sql.Append("WHERE|" & WhereClause)
                        End If

                        Mdx = FormatMdx(Sql.ToString())

                    Else
                        Mdx = String.Empty
                    End If

                Case Else
                    Mdx = String.Empty

            End Select

            Return Mdx

        End Function

    End Class

End Namespace
