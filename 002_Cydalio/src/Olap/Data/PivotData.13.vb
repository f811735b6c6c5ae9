' Left out of the build: MDX builders of PivotData (insert/add dimension, drill down, isolate, remove member) written against another pivot model; nothing calls them; see README.
Imports System.Text

Imports Cydalio.Olap.Common

Namespace Olap.Data

    Partial Public Class PivotData
        Implements IPivotData

#Region " Public Methods "

        ''' <summary>
        ''' Builds an MDX query that repeats the current pivot's axes but wraps the axis holding
        ''' MyMember in a Filter that drops that member; the result is an empty string when that
        ''' axis has no MDX text or when AxisIndex is neither Columns nor Rows.
        ''' </summary>
        Public Function GetRemoveMemberMdx(ByVal MyMember As IPivotMember) As String
            Dim result As String
            Dim sb As StringBuilder
            Dim columnsText As String
            Dim columnsProperties As String
            Dim rowsText As String
            Dim rowsProperties As String

            ' Each text starts empty so the later "<> String.Empty" checks can tell an absent axis
            ' or property list from a present one.
            sb = New StringBuilder(String.Empty)
            rowsText = String.Empty
            columnsText = String.Empty
            rowsProperties = String.Empty
            columnsProperties = String.Empty

            ' Axis 0 supplies the columns and axis 1 the rows; the Count checks keep a pivot with
            ' fewer axes from being indexed out of range.
            If Me.PivotAxes.Count > 0 Then
                columnsText = Me.PivotAxes(0).GetMdxMember
                columnsProperties = columnsProperties & Me.PivotAxes(0).DimensionPropertiesString(True)
            End If

            If Me.PivotAxes.Count > 1 Then
                rowsText = Me.PivotAxes(1).GetMdxMember
                rowsProperties = rowsProperties & Me.PivotAxes(1).DimensionPropertiesString(True)
            End If

            Select Case MyMember.AxisIndex

                Case PivotAxisIndex.Columns
                    ' On the columns path only the columns text is required; the rows axis is
                    ' added only when its text exists.
                    If columnsText <> String.Empty Then
                        If Me.WithClause <> String.Empty Then
                            ' Pieces are joined with "|" as a separator that becomes a space at
                            ' the end, so any "|" inside WithClause, FromClause or WhereClause
                            ' becomes a space as well.
                            sb.Append("WITH|" & Me.WithClause & "|")
                        End If

                        sb.Append("SELECT|")
                        If Me.IsColumnsNonEmpty Then
                            sb.Append("NON EMPTY|")
                        End If

                        'remove the member from the columns by filtering it out
                        sb.Append("Filter|")
                        sb.Append("(|")
                        sb.Append(columnsText)
                        sb.Append(", |")
                        ' The filter keeps every tuple whose current member on MyMember's
                        ' hierarchy is not MyMember, e.g. "NOT [Product].[Category].CurrentMember
                        ' IS [Product].[Category].&[1]".
                        sb.Append("NOT " & MyMember.Level.Hierarchy.UniqueName & ".CurrentMember IS " & MyMember.UniqueName & "|")
                        sb.Append(")|")

                        If columnsProperties <> String.Empty Then
                            sb.Append("DIMENSION PROPERTIES|")
                            sb.Append(columnsProperties & "|")
                        End If
                        ' DIMENSION PROPERTIES, when present, must sit between the set and its ON
                        ' AXIS(0) clause.
                        sb.Append("ON AXIS(0)|")

                        If rowsText <> String.Empty Then
                            sb.Append(",|")
                            If Me.IsRowsNonEmpty Then
                                sb.Append("NON EMPTY|")
                            End If
                            sb.Append(rowsText)
                            If rowsProperties <> String.Empty Then
                                sb.Append("DIMENSION PROPERTIES|")
                                sb.Append(rowsProperties & "|")
                            End If
                            sb.Append("ON AXIS(1)|")
                        End If

                        sb.Append("FROM|")
                        sb.Append(Me.FromClause & "|")
                        If Me.WhereClause <> String.Empty Then
                            ' WHERE is the last clause, so nothing is appended after it.
                            sb.Append("WHERE|" & Me.WhereClause)
                        End If

                        ' Replace turns every separator into a space, and Trim removes the
                        ' trailing one left by the last "|".
                        result = Trim(sb.ToString.Replace("|", " "))
                    Else
                        result = String.Empty
                    End If

                Case PivotAxisIndex.Rows
                    ' A rows axis needs a columns axis before it, so both texts must exist before
                    ' a query can be built here.
                    If columnsText <> String.Empty AndAlso rowsText <> String.Empty Then
                        If Me.WithClause <> String.Empty Then
                            sb.Append("WITH|" & Me.WithClause & "|")
                        End If

                        sb.Append("SELECT|")
                        If Me.IsColumnsNonEmpty Then
                            sb.Append("NON EMPTY|")
                        End If
                        sb.Append(columnsText)
                        If columnsProperties <> String.Empty Then
                            sb.Append("DIMENSION PROPERTIES|")
                            sb.Append(columnsProperties & "|")
                        End If
                        sb.Append("ON AXIS(0)|")

                        ' The columns axis is copied unchanged and only the rows set below is
                        ' filtered.
                        sb.Append(",|")
                        If Me.IsRowsNonEmpty Then
                            sb.Append("NON EMPTY|")
                        End If

                        'remove the member from the rows by filtering it out
                        sb.Append("Filter|")
                        sb.Append("(|")
                        sb.Append(rowsText)
                        sb.Append(", |")
                        sb.Append("NOT " & MyMember.Level.Hierarchy.UniqueName & ".CurrentMember IS " & MyMember.UniqueName & "|")
                        sb.Append(")|")

                        If rowsProperties <> String.Empty Then
                            sb.Append("DIMENSION PROPERTIES|")
                            sb.Append(rowsProperties & "|")
                        End If
                        sb.Append("ON AXIS(1)|")

                        sb.Append("FROM|")
                        sb.Append(Me.FromClause & "|")
                        If Me.WhereClause <> String.Empty Then
                            sb.Append("WHERE|" & Me.WhereClause)
                        End If

                        result = Trim(sb.ToString.Replace("|", " "))
                    Else
                        result = String.Empty
                    End If

                ' Any other axis index, for example a slicer, yields an empty string rather than a
                ' query.
                Case Else
                    result = String.Empty

            End Select

            Return result

        End Function

#End Region

    End Class

End Namespace
