' Expands a clicked cube member on the pivot table through two context-menu handlers, one that
' adds a top-filtered member and one that drills the member down. Each handler takes the ADOMD
' member stored in the menu item's Tag and finds whether it lies on the rows or the columns axis.
' It then locates the matching hierarchy in ParserCube and changes it there. The changed axis is
' refreshed so that mvarParserBuilder.Mdx yields the new query; if that text is empty, Navigator
' builds a drill-down query for the same member instead. Any non-empty query is then run through
' ExecuteQuery.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Navigation
Imports Cydalio.OlapParser
Imports Cydalio.Solutions.Dialogs.Win
Imports Cydalio.Win.Controls
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.PivotTools

Partial Public Class AdomdPivotTable
  Inherits PivotTable

  ''' <summary>
  ''' Adds the clicked member to its axis hierarchy with the parser's "TopCount" function attached.
  ''' The handler returns silently when the sender is not a menu item, has no Tag, the parser knows
  ''' no "TopCount" function, or the member is on neither table axis. A function whose
  ''' PredefinedFunction is neither TopCount nor TopPercent leaves mdx empty, so no query runs.
  ''' </summary>
  Private Sub ExpandMemberTopWithChildrenClicked(ByVal MySender As Object, ByVal e As EventArgs)

    Dim mdx As String
    Dim MenuItem As ToolStripMenuItem
    Dim TopFunction As Cydalio.OlapParser.ParserFunction

    If MySender Is Nothing Then
      Return
    End If

    ' Comparing GetType with Is matches the exact type only, so a class derived from
    ' ToolStripMenuItem is rejected here too.
    If Not MySender.GetType Is GetType(ToolStripMenuItem) Then
      Return
    End If

    MenuItem = DirectCast(MySender, ToolStripMenuItem)
    If MenuItem Is Nothing Then
      Return
    End If

    If (MenuItem.Tag Is Nothing) Then
      Return
    End If

    ' определяем функцию Топ
    TopFunction = GetParserFunction("TopCount")
    ' The PredefinedFunction of this object picks the branch below, and both branches attach this
    ' same object to the new member.
    If TopFunction Is Nothing Then Return

    ' An empty mdx marks that nothing was built; it is tested after the axis step and again before
    ' execution.
    mdx = ""

    Select Case TopFunction.PredefinedFunction

      Case Cydalio.Common.Constants.PredefinedMdxFunctions.TopCount

        ' The Tag must be exactly an ADOMD Member; any other object falls through with mdx still
        ' empty, so nothing is executed.
        If MenuItem.Tag.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

          Dim CurrentMember As Microsoft.AnalysisServices.AdomdClient.Member = CType(MenuItem.Tag, Microsoft.AnalysisServices.AdomdClient.Member)

          ' находим ось таблицы
          Dim HIndex As PivotAxisIndex = GetTableAxisIndex(CurrentMember)
          ' A result of -2 from GetTableAxisIndex ends the handler before the parser state is
          ' changed.
          If CInt(HIndex) = -2 Then Return

          ' определяем иерарахию
          Dim ParentHeirarchy As Cydalio.Connectors.Olap.Hierarchy = AdomdHelper.GetParentHeirarchy(CType(Me.Cube, Cydalio.Connectors.Olap.Cube), CurrentMember)

          Dim ph As Cydalio.OlapParser.ParserHierarchy = Nothing

          Select Case HIndex

            Case PivotAxisIndex.Columns
              ' находим иерархию в ПарсерКуб
              ph = ParserCube.ParserColumns.Hierarchies(ParentHeirarchy.UniqueName)

              ' The new pivot member reuses the ADOMD member's unique name and caption, the axis
              ' found above and the member's level from AdomdHelper.
              Dim PivotMember_ As New Cydalio.Olap.Data.PivotMember(CurrentMember.UniqueName,
                                                                   CurrentMember.Caption,
                                                                   HIndex,
                                                                   AdomdHelper.GetParentLevel(CType(Me.Cube, Cydalio.Connectors.Olap.Cube), CurrentMember))
              ' применяем функцию
              PivotMember_.AddFunction(TopFunction)
              ' Adds the member to the hierarchy with False, 0 and an empty string as the
              ' remaining arguments.
              ph.AddMember(PivotMember_, False, 0, "")

              ' The axis is refreshed before mvarParserBuilder.Mdx is read, so the query text is
              ' taken after the member was added.
              ParserCube.ParserColumns.Refresh(PivotAxisIndex.Columns, False)
              mdx = mvarParserBuilder.Mdx

            Case PivotAxisIndex.Rows
              ' находим иерархию в ПарсерКуб
              ph = ParserCube.ParserRows.Hierarchies(ParentHeirarchy.UniqueName)

              Dim TopMember As New Cydalio.Olap.Data.PivotMember(CurrentMember.UniqueName,
                                                                CurrentMember.Caption,
                                                                HIndex,
                                                                AdomdHelper.GetParentLevel(CType(Me.Cube, Cydalio.Connectors.Olap.Cube), CurrentMember))
              ' применяем функцию
              TopMember.AddFunction(TopFunction)
              ph.AddMember(TopMember, False, 0, "")

              ParserCube.ParserRows.Refresh(PivotAxisIndex.Rows, False)
              mdx = mvarParserBuilder.Mdx

          End Select

          ' Fallback when the parser produced no text, which includes an axis value other than
          ' Columns or Rows. Navigator builds a drill-down query for the same member, here with
          ' True as the second argument, where the plain expand handler passes False.
          If String.IsNullOrEmpty(mdx) Then
            mdx = String.Empty
            mdx = Navigator.GetDrillDownMdx(New Cydalio.Olap.Data.PivotMember(CurrentMember.UniqueName,
                                                                             CurrentMember.Caption,
                                                                             HIndex,
                                                                             AdomdHelper.GetParentLevel(CType(Me.Cube, Cydalio.Connectors.Olap.Cube), CurrentMember)), True)
          End If

        End If

      ' Follows the same steps as the TopCount branch and attaches the same function object; only
      ' the PredefinedFunction value that selects it differs.
      Case Cydalio.Common.Constants.PredefinedMdxFunctions.TopPercent

        If MenuItem.Tag.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

          Dim CurrentMember As Microsoft.AnalysisServices.AdomdClient.Member = CType(MenuItem.Tag, Microsoft.AnalysisServices.AdomdClient.Member)

          ' находим ось таблицы
          Dim HIndex As PivotAxisIndex = GetTableAxisIndex(CurrentMember)
          If CInt(HIndex) = -2 Then Return

          ' определяем иерарахию
          Dim ParentHeirarchy As Cydalio.Connectors.Olap.Hierarchy = AdomdHelper.GetParentHeirarchy(CType(Me.Cube, Cydalio.Connectors.Olap.Cube), CurrentMember)

          Dim ph As Cydalio.OlapParser.ParserHierarchy = Nothing

          Select Case HIndex

            Case PivotAxisIndex.Columns
              ' находим иерархию в ПарсерКуб
              ph = ParserCube.ParserColumns.Hierarchies(ParentHeirarchy.UniqueName)

              Dim PivotMember_ As New Cydalio.Olap.Data.PivotMember(CurrentMember.UniqueName,
                                                                   CurrentMember.Caption,
                                                                   HIndex,
                                                                   AdomdHelper.GetParentLevel(CType(Me.Cube, Cydalio.Connectors.Olap.Cube), CurrentMember))
              ' применяем функцию
              PivotMember_.AddFunction(TopFunction)
              ph.AddMember(PivotMember_, False, 0, "")

              ParserCube.ParserColumns.Refresh(PivotAxisIndex.Columns, False)
              mdx = mvarParserBuilder.Mdx

            Case PivotAxisIndex.Rows
              ' находим иерархию в ПарсерКуб
              ph = ParserCube.ParserRows.Hierarchies(ParentHeirarchy.UniqueName)

              Dim TopMember As New Cydalio.Olap.Data.PivotMember(CurrentMember.UniqueName,
                                                                CurrentMember.Caption,
                                                                HIndex,
                                                                AdomdHelper.GetParentLevel(CType(Me.Cube, Cydalio.Connectors.Olap.Cube), CurrentMember))
              ' применяем функцию
              TopMember.AddFunction(TopFunction)
              ph.AddMember(TopMember, False, 0, "")

              ParserCube.ParserRows.Refresh(PivotAxisIndex.Rows, False)
              mdx = mvarParserBuilder.Mdx

          End Select

          If String.IsNullOrEmpty(mdx) Then
            mdx = String.Empty
            mdx = Navigator.GetDrillDownMdx(New Cydalio.Olap.Data.PivotMember(CurrentMember.UniqueName,
                                                                             CurrentMember.Caption,
                                                                             HIndex,
                                                                             AdomdHelper.GetParentLevel(CType(Me.Cube, Cydalio.Connectors.Olap.Cube), CurrentMember)), True)
          End If

        End If

    End Select

    ' Runs the query only when one of the paths above produced text; ExecuteQuery gets False as
    ' its second argument in both handlers.
    If Not String.IsNullOrEmpty(mdx) Then
      ExecuteQuery(mdx, False)
    End If
  End Sub

  ''' <summary>
  ''' Drills the clicked member down to its children without a function attached. The guards match
  ''' the top variant, except that no parser function is looked up, so this handler does not depend
  ''' on "TopCount" being available.
  ''' </summary>
  Private Sub ExpandMemberWithChildrenClicked(ByVal MySender As Object, ByVal e As EventArgs)

    Dim mdx As String
    Dim MenuItem As ToolStripMenuItem
    Dim ParentHeirarchy As Cydalio.Connectors.Olap.Hierarchy
    Dim CurrentMember As Microsoft.AnalysisServices.AdomdClient.Member
    Dim ph As Cydalio.OlapParser.ParserHierarchy
    Dim HIndex As PivotAxisIndex

    If MySender Is Nothing Then
      Return
    End If

    ' Exact type match, as in the top variant.
    If Not MySender.GetType Is GetType(ToolStripMenuItem) Then
      Return
    End If

    MenuItem = DirectCast(MySender, ToolStripMenuItem)
    If MenuItem Is Nothing Then
      Return
    End If

    If (MenuItem.Tag Is Nothing) Then
      Return
    End If

    mdx = ""

    If MenuItem.Tag.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then

      CurrentMember = CType(MenuItem.Tag, Microsoft.AnalysisServices.AdomdClient.Member)

      ' определяем разворачивать "Строки" или "Столбцы"
      HIndex = GetTableAxisIndex(CurrentMember)
      ' Axis not found: stop before touching ParserCube.
      If CInt(HIndex) = -2 Then Return

      ' The parent hierarchy's unique name is the key into the parser axis's Hierarchies
      ' collection.
      ParentHeirarchy = AdomdHelper.GetParentHeirarchy(CType(Me.Cube, Cydalio.Connectors.Olap.Cube), CurrentMember)

      ph = Nothing

      Select Case HIndex

        Case PivotAxisIndex.Columns

          ph = ParserCube.ParserColumns.Hierarchies(ParentHeirarchy.UniqueName)
          ' DrillDownMember is called on the hierarchy with False as its flag; unlike the top
          ' variant, no function is attached to the member passed in.
          ph.DrillDownMember(New Cydalio.Olap.Data.PivotMember(CurrentMember.UniqueName,
                                                              CurrentMember.Caption,
                                                              HIndex,
                                                              AdomdHelper.GetParentLevel(CType(Me.Cube, Cydalio.Connectors.Olap.Cube), CurrentMember)), False)

          ' Refresh the columns axis so that mvarParserBuilder.Mdx is read after the drill-down.
          ParserCube.ParserColumns.Refresh(PivotAxisIndex.Columns, False)
          mdx = mvarParserBuilder.Mdx

        Case PivotAxisIndex.Rows

          ph = ParserCube.ParserRows.Hierarchies(ParentHeirarchy.UniqueName)
          ph.DrillDownMember(New Cydalio.Olap.Data.PivotMember(CurrentMember.UniqueName,
                                                              CurrentMember.Caption,
                                                              HIndex,
                                                              AdomdHelper.GetParentLevel(CType(Me.Cube, Cydalio.Connectors.Olap.Cube), CurrentMember)), False)

          ParserCube.ParserRows.Refresh(PivotAxisIndex.Rows, False)
          mdx = mvarParserBuilder.Mdx

      End Select

      ' Same fallback as the top variant, but GetDrillDownMdx gets False as its second argument.
      If String.IsNullOrEmpty(mdx) Then
        mdx = String.Empty
        mdx = Navigator.GetDrillDownMdx(New Cydalio.Olap.Data.PivotMember(CurrentMember.UniqueName,
                                                                         CurrentMember.Caption,
                                                                         HIndex,
                                                                         AdomdHelper.GetParentLevel(CType(Me.Cube, Cydalio.Connectors.Olap.Cube), CurrentMember)), False)
      End If

    End If

    If Not String.IsNullOrEmpty(mdx) Then
      ExecuteQuery(mdx, False)
    End If

  End Sub

End Class
