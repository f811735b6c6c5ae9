' Builds the MDX text for drilling down on one pivot member, and reports whether member properties
' are defined on the pivot's axes. GetDrillDownMemberMDX reads the axis-0 and axis-1 set strings
' and their dimension property lists. It then uses the member's axis to choose which set to wrap
' in DrilldownMember. The query is built from "|"-separated fragments, including the pivot's WITH,
' FROM and WHERE clauses, and the whole string goes through CommonRoutines.FormatMdxSyntax before
' it is returned.
Option Strict Off

Imports System
Imports System.Data.OleDb
Imports Cydalio.Common

Namespace Olap.Data
Partial Public Class PivotData
    Implements IPivotData

#Region "Methods"

    Public ReadOnly Property IsMemberPropertyDefined() As Boolean Implements IPivotData.IsMemberPropertyDefined
        Get
            ' Axis 0 takes priority whenever it holds a hierarchy. Axis 1 is used only when axis 0
            ' is empty or missing. If neither axis has a hierarchy, nothing is assigned and the
            ' property returns the Boolean default, False.
            If Me.PivotAxes.Count > 0 AndAlso Me.PivotAxes(0).PivotHierarchies.Count > 0 Then
                IsMemberPropertyDefined = Me.PivotAxes(0).IsPropertiesDefined
            ElseIf Me.PivotAxes.Count > 1 AndAlso Me.PivotAxes(1).PivotHierarchies.Count > 0 Then
                IsMemberPropertyDefined = Me.PivotAxes(1).IsPropertiesDefined
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty string when the member's axis is neither CategoryAxis nor DataAxis, or when
    ''' the axis set it needs is empty. Otherwise it returns a complete SELECT that keeps the
    ''' current query and expands only MyMember.
    ''' </summary>
    Public Function GetDrillDownMemberMDX(ByVal MyMember As IPivotMember, Optional ByVal MyFilterMember As Boolean = True) As String
        Dim strMDX As String = ""
        Dim strAxis1 As String = ""
        Dim strAxis0 As String = ""
        Dim strProperties1 As String = ""
        Dim strProperties0 As String = ""

        ' A missing axis leaves its set and property strings empty, and the Select Case below uses
        ' that to skip building a query.
        If Me.PivotAxes.Count > 0 Then
            strAxis0 = Me.PivotAxes(0).NoDimensionPropertiesString
            strProperties0 = strProperties0 & Me.PivotAxes(0).DimensionPropertiesString(True)
        End If

        If Me.PivotAxes.Count > 1 Then
            strAxis1 = Me.PivotAxes(1).NoDimensionPropertiesString
            strProperties1 = strProperties1 & Me.PivotAxes(1).DimensionPropertiesString(True)
        End If

        ' A CategoryAxis member is expanded within the axis-0 set, and a DataAxis member is
        ' expanded within the axis-1 set. The other axis is copied unchanged.
        Select Case MyMember.Axis
            Case PivotAxisIndex.CategoryAxis
                If strAxis0 <> "" Then
                    If Me.WithClause <> "" Then
                        strMDX = strMDX & "WITH|" & Me.WithClause & "|"
                    End If
                    strMDX = strMDX & "SELECT|"
                    If Me.IsNonEmptyDefinedOnColumn Then
                        strMDX = strMDX & "NON EMPTY|"
                    End If
                    ' With filtering on, the drilled member is removed so that its children take
                    ' its place. For example, drilling A in {A, B} gives {A, A1, A2, B}, and the
                    ' NOT ... IS test reduces that to {A1, A2, B}.
                    If MyFilterMember Then
                        strMDX = strMDX & "Filter|"
                        strMDX = strMDX & "(|"
                        strMDX = strMDX & "DrilldownMember|(|"
                        strMDX = strMDX & strAxis0
                        strMDX = strMDX & ", |"
                        strMDX = strMDX & "{" & MyMember.UniqueName & "}|"
                        strMDX = strMDX & ")|"
                        strMDX = strMDX & ", |"
                        strMDX = strMDX & "NOT " & MyMember.Level.Hierarchy.UniqueName & ".CurrentMember IS " & MyMember.UniqueName & "|"
                        strMDX = strMDX & ")|"
                    Else
                        strMDX = strMDX & "DrilldownMember|(|"
                        strMDX = strMDX & strAxis0
                        strMDX = strMDX & ", |"
                        strMDX = strMDX & "{" & MyMember.UniqueName & "}|"
                        strMDX = strMDX & ")|"
                    End If
                    If strProperties0 <> "" Then
                        strMDX = strMDX & "DIMENSION PROPERTIES|"
                        strMDX = strMDX & strProperties0 & "|"
                    End If
                    ' The leading "|" separates the keyword from the set or property list just
                    ' before it, since neither of those ends with a marker.
                    strMDX = strMDX & "|ON AXIS(0)|"
                    ' In the category case the row axis is optional, so a query with only axis 0
                    ' is still built.
                    If strAxis1 <> "" Then
                        strMDX = strMDX & ",|"
                        If Me.IsNonEmptyDefinedOnRow Then
                            strMDX = strMDX & "NON EMPTY|"
                        End If
                        ' No separator follows the set here; the leading "|" of ON AXIS(1)
                        ' provides it.
                        strMDX = strMDX & strAxis1
                        If strProperties1 <> "" Then
                            strMDX = strMDX & "DIMENSION PROPERTIES|"
                            strMDX = strMDX & strProperties1 & "|"
                        End If
                        strMDX = strMDX & "|ON AXIS(1)|"
                    End If
                    strMDX = strMDX & "FROM|"
                    strMDX = strMDX & Me.FromClause & "|"
                    ' WHERE comes last and has no trailing marker, so nothing may be appended
                    ' after it.
                    If Me.WhereClause <> "" Then
                        strMDX = strMDX & "WHERE|" & Me.WhereClause
                    End If
                    strMDX = Cydalio.Common.Constants.CommonRoutines.FormatMdxSyntax(strMDX)
                End If

            Case PivotAxisIndex.DataAxis
                ' Unlike the category case, both axes are required here, because axis 1 is the one
                ' being drilled and axis 0 is always written first.
                If strAxis0 <> "" AndAlso strAxis1 <> "" Then
                    If Me.WithClause <> "" Then
                        strMDX = strMDX & "WITH|" & Me.WithClause & "|"
                    End If
                    strMDX = strMDX & "SELECT|"
                    If Me.IsNonEmptyDefinedOnColumn Then
                        strMDX = strMDX & "NON EMPTY|"
                    End If
                    strMDX = strMDX & strAxis0
                    If strProperties0 <> "" Then
                        strMDX = strMDX & "DIMENSION PROPERTIES|"
                        strMDX = strMDX & strProperties0 & "|"
                    End If
                    strMDX = strMDX & "|ON AXIS(0)|"
                    strMDX = strMDX & ",|"
                    If Me.IsNonEmptyDefinedOnRow Then
                        strMDX = strMDX & "NON EMPTY|"
                    End If
                    ' This uses the same Filter and DrilldownMember structure as the category
                    ' case, applied to the axis-1 set.
                    If MyFilterMember Then
                        strMDX = strMDX & "Filter|"
                        strMDX = strMDX & "(|"
                        strMDX = strMDX & "DrilldownMember|(|"
                        strMDX = strMDX & strAxis1
                        strMDX = strMDX & ", |"
                        strMDX = strMDX & "{" & MyMember.UniqueName & "}|"
                        strMDX = strMDX & ")|"
                        strMDX = strMDX & ", |"
                        strMDX = strMDX & "NOT " & MyMember.Level.Hierarchy.UniqueName & ".CurrentMember IS " & MyMember.UniqueName & "|"
                        strMDX = strMDX & ")|"
                    Else
                        strMDX = strMDX & "DrilldownMember|(|"
                        strMDX = strMDX & strAxis1
                        strMDX = strMDX & ", |"
                        strMDX = strMDX & "{" & MyMember.UniqueName & "}|"
                        strMDX = strMDX & ")|"
                    End If
                    If strProperties1 <> "" Then
                        strMDX = strMDX & "DIMENSION PROPERTIES|"
                        strMDX = strMDX & strProperties1 & "|"
                    End If
                    strMDX = strMDX & "|ON AXIS(1)|"
                    strMDX = strMDX & "FROM|"
                    strMDX = strMDX & Me.FromClause & "|"
                    If Me.WhereClause <> "" Then
                        strMDX = strMDX & "WHERE|" & Me.WhereClause
                    End If
                    strMDX = Cydalio.Common.Constants.CommonRoutines.FormatMdxSyntax(strMDX)
                End If

            ' Any other axis value falls through, and the initial empty string is returned.
            Case Else
        End Select

        Return strMDX
    End Function

#End Region

End Class

End Namespace
