' Left out of the build: MDX builders of PivotData (insert/add dimension, drill down, isolate, remove member) written against another pivot model; nothing calls them; see README.
Imports Cydalio.Common
Imports Cydalio.Olap.Core
Imports Cydalio.Olap.Query
Imports Cydalio.Olap.Action
Imports System.Data.SqlClient
Imports System.Runtime

Namespace Olap.Data
  Partial Public Class PivotData
    Implements IPivotData

#Region " Default Level Formatting "

    ''' <summary>
    ''' Builds an MDX query string that drills the given member's axis down one level with
    ''' DrilldownLevel and leaves the other axis as it is. GetAxisMDX and GetDimensionPropertiesMDX
    ''' supply the set and the properties for axis 0 (columns) and axis 1 (rows). The query is
    ''' assembled from WithClause, the two axes, CubeJoins and FilterExpressions, with "|"
    ''' separators, and is then passed through FormatMDX. The result is an empty string when the
    ''' needed axis sets are missing.
    ''' </summary>
    Public Function GetDrillDownLevelMDX(ByVal MyMember As IPivotMember, Optional ByVal MyFilterMember As Boolean = True) As String

      ' Stays empty when no branch builds a query, so the caller gets "" for an axis with no set
      ' or for any axis index other than Columns or Rows.
      Dim MyFullMDX As String = ""
      Dim MyRowHDR As String = ""
      Dim MyColumnHDR As String = ""
      Dim MyRowProperties As String = ""
      Dim MyColumnProperties As String = ""


      ' A missing axis leaves its header and properties empty, and those empty values decide which
      ' branches below can run.
      If Me.PivotAxes.Count > 0 Then
        MyColumnHDR = GetAxisMDX(Me.PivotAxes(0))
        MyColumnProperties &= GetDimensionPropertiesMDX(Me.PivotAxes(0), True)
      End If

      If Me.PivotAxes.Count > 1 Then
        MyRowHDR = GetAxisMDX(Me.PivotAxes(1))
        MyRowProperties &= GetDimensionPropertiesMDX(Me.PivotAxes(1), True)
      End If


      ' Only the member's own axis is wrapped in DrilldownLevel, and the other axis is emitted
      ' unchanged.
      Select Case MyMember.PivotAxisIndex
        Case Is = PivotAxisIndex.Columns

          ' A column drill needs only the column set, and the row axis is appended after ON
          ' AXIS(0) only if it exists.
          If MyColumnHDR <> "" Then

            If Me.WithClause <> "" Then
              ' Pieces are joined with "|" rather than spaces or newlines, and the whole string
              ' goes through FormatMDX at the end.
              MyFullMDX &= "WITH|" & Me.WithClause & "|"
            End If

            MyFullMDX &= "SELECT|"

            If Me.NonEmptyColumns Then
              MyFullMDX &= "NON EMPTY|"
            End If

            ' When True, the drilled set is wrapped in a Filter that drops tuples for which
            ' IsSibling of the member-level Ancestor and CurrentMember of the member's hierarchy
            ' is true; when False, the plain DrilldownLevel set is used.
            If MyFilterMember Then
              MyFullMDX &= "Filter(|"
              MyFullMDX &= "DrilldownLevel|(|"
              MyFullMDX &= MyColumnHDR & "|"
              MyFullMDX &= ", |"
              MyFullMDX &= MyMember.Level.UniqueName & "|"
              MyFullMDX &= ")|"
              MyFullMDX &= ", |"
              MyFullMDX &= "NOT IsSibling(|"
              MyFullMDX &= "Ancestor(|"
              MyFullMDX &= MyMember.Level.Hierarchy.UniqueName & ".CurrentMember,|"
              MyFullMDX &= MyMember.Level.UniqueName & "|"
              MyFullMDX &= "),|"
              MyFullMDX &= MyMember.Level.Hierarchy.UniqueName & ".CurrentMember|"
              MyFullMDX &= ")|"
              MyFullMDX &= ")|"
            Else
              MyFullMDX &= "DrilldownLevel|(|"
              MyFullMDX &= MyColumnHDR & "|"
              MyFullMDX &= ", |"
              MyFullMDX &= MyMember.Level.UniqueName & "|"
              MyFullMDX &= ")|"
            End If

            If MyColumnProperties <> "" Then
              MyFullMDX &= "DIMENSION PROPERTIES|"
              MyFullMDX &= MyColumnProperties & "|"
            End If

            ' The leading "|" separates the preceding set or properties from ON AXIS(0).
            MyFullMDX &= "|ON AXIS(0)|"

            If MyRowHDR <> "" Then

              MyFullMDX &= ",|"

              If Me.NonEmptyRows Then
                MyFullMDX &= "NON EMPTY|"
              End If

              ' The row set has no trailing "|" of its own, so the "|ON AXIS(1)|" below supplies
              ' the separator.
              MyFullMDX &= MyRowHDR

              If MyRowProperties <> "" Then
                MyFullMDX &= "DIMENSION PROPERTIES|"
                MyFullMDX &= MyRowProperties & "|"
              End If

              MyFullMDX &= "|ON AXIS(1)|"

            End If

            MyFullMDX &= "FROM|"
            ' CubeJoins goes straight after FROM, so it must hold the complete cube expression.
            MyFullMDX &= Me.CubeJoins & "|"

            If Me.FilterExpressions <> "" Then
              ' The WHERE slicer is added only when FilterExpressions is non-empty.
              MyFullMDX &= "WHERE|" & Me.FilterExpressions
            End If

            MyFullMDX = FormatMDX(MyFullMDX)

          End If

        Case Is = PivotAxisIndex.Rows

          ' A row drill needs both sets because axis 1 is always preceded by axis 0, so an empty
          ' column set returns "".
          If MyColumnHDR <> "" AndAlso MyRowHDR <> "" Then

            If Me.WithClause <> "" Then
              MyFullMDX &= "WITH|" & Me.WithClause & "|"
            End If

            MyFullMDX &= "SELECT|"

            If Me.NonEmptyColumns Then
              MyFullMDX &= "NON EMPTY|"
            End If

            MyFullMDX &= MyColumnHDR

            If MyColumnProperties <> "" Then
              MyFullMDX &= "DIMENSION PROPERTIES|"
              MyFullMDX &= MyColumnProperties & "|"
            End If

            MyFullMDX &= "|ON AXIS(0)|"

            ' This comma is unconditional because this branch already guarantees a row set.
            MyFullMDX &= ",|"

            If Me.NonEmptyRows Then
              MyFullMDX &= "NON EMPTY|"
            End If

            If MyFilterMember Then
              MyFullMDX &= "Filter(|"
              MyFullMDX &= "DrilldownLevel|(|"
              MyFullMDX &= MyRowHDR & "|"
              MyFullMDX &= ", |"
              MyFullMDX &= MyMember.Level.UniqueName & "|"
              MyFullMDX &= ")|"
              MyFullMDX &= ", |"
              MyFullMDX &= "NOT IsSibling(|"
              MyFullMDX &= "Ancestor(|"
              MyFullMDX &= MyMember.Level.Hierarchy.UniqueName & ".CurrentMember,|"
              MyFullMDX &= MyMember.Level.UniqueName & "|"
              MyFullMDX &= "),|"
              MyFullMDX &= MyMember.Level.Hierarchy.UniqueName & ".CurrentMember|"
              MyFullMDX &= ")|"
              MyFullMDX &= ")|"
            Else
              MyFullMDX &= "DrilldownLevel|(|"
              MyFullMDX &= MyRowHDR & "|"
              MyFullMDX &= ", |"
              MyFullMDX &= MyMember.Level.UniqueName & "|"
              MyFullMDX &= ")|"
            End If

            If MyRowProperties <> "" Then
              MyFullMDX &= "DIMENSION PROPERTIES|"
              MyFullMDX &= MyRowProperties & "|"
            End If

            MyFullMDX &= "|ON AXIS(1)|"

            MyFullMDX &= "FROM|"
            MyFullMDX &= Me.CubeJoins & "|"

            If Me.FilterExpressions <> "" Then
              MyFullMDX &= "WHERE|" & Me.FilterExpressions
            End If

            MyFullMDX = FormatMDX(MyFullMDX)

          End If

      End Select

      Return MyFullMDX

    End Function

#End Region

  End Class

End Namespace
