' Left out of the build: MDX builders of PivotData (insert/add dimension, drill down, isolate, remove member) written against another pivot model; nothing calls them; see README.
Imports Cydalio.Olap.OlapEnum
Imports Cydalio.Olap.Definitions
Imports System.Drawing

Namespace Olap.Data
Partial Public Class PivotData

    Implements IPivotData

#Region "Drill Down on specific member"

    ''' <summary>
    ''' Builds an MDX query that drills down into one member on the axis holding it (columns or
    ''' rows) and leaves the other axis as it is. The axis sets and dimension properties come from
    ''' GetSetMDX and GetDimensionPropertiesMDX. The WITH, FROM and WHERE parts come from the
    ''' instance's clause properties. Query pieces are joined with "|" separators, and the whole
    ''' string then goes through FormatMDX. The result is an empty string when the member's axis is
    ''' neither Columns nor Rows, or when an axis it needs has no set.
    ''' </summary>
    Public Function GetDrillDownSetMDX(ByVal MyMember As IPivotMember, Optional ByVal MyFilterMember As Boolean = True) As String

        Dim Axis0 As String
        Dim Axis1 As String
        Dim DimProp0 As String
        Dim DimProp1 As String
        Dim Query As String

        ' Every piece starts empty, so the "<> """ checks below can tell whether an axis exists
        ' and whether it produced any set or properties text.
        Query = ""
        Axis1 = ""
        Axis0 = ""
        DimProp1 = ""
        DimProp0 = ""

        ' Axis 0 is read only when at least one axis exists, and axis 1 only when there are two,
        ' so a pivot with fewer axes never indexes past PivotAxes.
        If Me.PivotAxes.Count > 0 Then
            Axis0 = GetSetMDX(Me.PivotAxes(0))
            DimProp0 = DimProp0 & GetDimensionPropertiesMDX(Me.PivotAxes(0), True)
        End If

        If Me.PivotAxes.Count > 1 Then
            Axis1 = GetSetMDX(Me.PivotAxes(1))
            DimProp1 = DimProp1 & GetDimensionPropertiesMDX(Me.PivotAxes(1), True)
        End If

        ' Any other axis index matches neither case, so Query stays empty and that is what the
        ' method returns.
        Select Case MyMember.AxisIndex
            Case PivotAxisIndex.Columns
                ' The column case needs only axis 0. The rows axis is added later only if it
                ' produced a set.
                If Axis0 <> "" Then
                    If Me.WithClause <> "" Then
                        Query = Query & "WITH|" & Me.WithClause & "|"
                    End If

                    Query = Query & "SELECT|"

                    If Me.NonEmptyColumns Then
                        Query = Query & "NON EMPTY|"
                    End If

                    ' When MyFilterMember is set, the inner Filter keeps only tuples whose current
                    ' member is MyMember, and DrilldownMember expands it. The outer Filter then
                    ' drops MyMember itself. For example, axis {[A],[B]} drilled on [B] yields
                    ' [B]'s children, without [A] or [B].
                    If MyFilterMember Then
                        Query = Query & "Filter|"
                        Query = Query & "(|"
                        Query = Query & "DrilldownMember|(|"
                        Query = Query & "Filter|"
                        Query = Query & "(|"
                        Query = Query & Axis0
                        Query = Query & ", |"
                        Query = Query & MyMember.Level.Hierarchy.UniqueName & ".CurrentMember IS " & MyMember.UniqueName & "|"
                        Query = Query & ")|"
                        Query = Query & ", |"
                        Query = Query & "{" & MyMember.UniqueName & "}|"
                        Query = Query & ")|"
                        Query = Query & ", |"
                        Query = Query & "NOT " & MyMember.Level.Hierarchy.UniqueName & ".CurrentMember IS " & MyMember.UniqueName & "|"
                        Query = Query & ")|"
                    Else
                        Query = Query & "DrilldownMember|(|"
                        Query = Query & "Filter|"
                        Query = Query & "(|"
                        Query = Query & Axis0
                        Query = Query & ", |"
                        Query = Query & MyMember.Level.Hierarchy.UniqueName & ".CurrentMember IS " & MyMember.UniqueName & "|"
                        Query = Query & ")|"
                        Query = Query & ", |"
                        Query = Query & "{" & MyMember.UniqueName & "}|"
                        Query = Query & ")|"
                    End If

                    If DimProp0 <> "" Then
                        Query = Query & "DIMENSION PROPERTIES|"
                        Query = Query & DimProp0 & "|"
                    End If

                    ' The leading separator keeps ON AXIS(0) apart from the set or the DIMENSION
                    ' PROPERTIES list written just before it.
                    Query = Query & "|ON AXIS(0)|"

                    ' Axis 1 is copied unchanged after a comma, which separates the two axis
                    ' specifications.
                    If Axis1 <> "" Then
                        Query = Query & ",|"

                        If Me.NonEmptyRows Then
                            Query = Query & "NON EMPTY|"
                        End If

                        Query = Query & Axis1

                        If DimProp1 <> "" Then
                            Query = Query & "DIMENSION PROPERTIES|"
                            Query = Query & DimProp1 & "|"
                        End If

                        Query = Query & "|ON AXIS(1)|"
                    End If

                    Query = Query & "FROM|"
                    Query = Query & Me.FromClause & "|"

                    If Me.WhereClause <> "" Then
                        ' WHERE is the last part, so no trailing separator is appended after it.
                        Query = Query & "WHERE|" & Me.WhereClause
                    End If

                    Query = FormatMDX(Query)
                End If

            Case PivotAxisIndex.Rows
                ' The drilled member lies on axis 1 here, and axis 0 must be written before it, so
                ' both sets are required. If either is empty, the method returns "".
                If Axis0 <> "" AndAlso Axis1 <> "" Then
                    If Me.WithClause <> "" Then
                        Query = Query & "WITH|" & Me.WithClause & "|"
                    End If

                    Query = Query & "SELECT|"

                    If Me.NonEmptyColumns Then
                        Query = Query & "NON EMPTY|"
                    End If

                    ' In the row case, the column set goes in unchanged, with only the optional
                    ' NON EMPTY before it.
                    Query = Query & Axis0

                    If DimProp0 <> "" Then
                        Query = Query & "DIMENSION PROPERTIES|"
                        Query = Query & DimProp0 & "|"
                    End If

                    Query = Query & "|ON AXIS(0)|"
                    Query = Query & ",|"

                    If Me.NonEmptyRows Then
                        Query = Query & "NON EMPTY|"
                    End If

                    ' This is the same filter and drill-down pattern as in the column case,
                    ' applied to Axis1 instead of Axis0.
                    If MyFilterMember Then
                        Query = Query & "Filter|"
                        Query = Query & "(|"
                        Query = Query & "DrilldownMember|(|"
                        Query = Query & "Filter|"
                        Query = Query & "(|"
                        Query = Query & Axis1
                        Query = Query & ", |"
                        Query = Query & MyMember.Level.Hierarchy.UniqueName & ".CurrentMember IS " & MyMember.UniqueName & "|"
                        Query = Query & ")|"
                        Query = Query & ", |"
                        Query = Query & "{" & MyMember.UniqueName & "}|"
                        Query = Query & ")|"
                        Query = Query & ", |"
                        Query = Query & "NOT " & MyMember.Level.Hierarchy.UniqueName & ".CurrentMember IS " & MyMember.UniqueName & "|"
                        Query = Query & ")|"
                    Else
                        Query = Query & "DrilldownMember|(|"
                        Query = Query & "Filter|"
                        Query = Query & "(|"
                        Query = Query & Axis1
                        Query = Query & ", |"
                        Query = Query & MyMember.Level.Hierarchy.UniqueName & ".CurrentMember IS " & MyMember.UniqueName & "|"
                        Query = Query & ")|"
                        Query = Query & ", |"
                        Query = Query & "{" & MyMember.UniqueName & "}|"
                        Query = Query & ")|"
                    End If

                    If DimProp1 <> "" Then
                        Query = Query & "DIMENSION PROPERTIES|"
                        Query = Query & DimProp1 & "|"
                    End If

                    Query = Query & "|ON AXIS(1)|"
                    Query = Query & "FROM|"
                    Query = Query & Me.FromClause & "|"

                    If Me.WhereClause <> "" Then
                        Query = Query & "WHERE|" & Me.WhereClause
                    End If

                    ' Only a fully built query is passed to FormatMDX. An empty Query skips it and
                    ' is returned as is.
                    Query = FormatMDX(Query)
                End If
        End Select

        Return Query
    End Function

#End Region

End Class
End Namespace
