Imports Cydalio.OlapParser
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Olap.Data


Imports C1.Win.C1FlexGrid
Imports System.Runtime.InteropServices


Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "DrillCell"


    Private Sub IsolateCellClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Return
    End Sub


    Private Sub DDLevelMoreClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Return
    End Sub

    Private Sub DDSetMoreClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Return
    End Sub

    Private Sub DDLevelMoreWithParentClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Return
    End Sub

    Private Sub DDSetMoreWithParentClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Return
    End Sub

    Private Sub DDMemberMoreWithParentClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Return
    End Sub

    ''' <summary>
    ''' Drills into the members carried in the menu item's Tag, which must be a non-empty
    ''' AdomdMembers. Each member is added to its own hierarchy on the axis where it is shown.
    ''' </summary>
    Private Sub DDCellClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyCellMeasureUnique As String
        Dim MyDDItem As ToolStripMenuItem
        Dim MyDDMembers As AdomdMembers
        Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyHierarchy As Global.Cydalio.Connectors.Olap.Hierarchy
        Dim MyPP As ParserHierarchy
        Dim MyDDAxe As PivotAxisIndex
        Dim IsEnabled As Boolean

        '' Drilldowns 
        If MySender Is Nothing Then Exit Sub
        If MySender.GetType IsNot GetType(ToolStripMenuItem) Then Exit Sub
        MyDDItem = MySender
        If MyDDItem Is Nothing Then Exit Sub
        IsEnabled = MyDDItem.Tag Is Nothing
        If IsEnabled Then Exit Sub
        IsEnabled = MyDDItem.Tag.GetType IsNot GetType(AdomdMembers)
        If IsEnabled Then Exit Sub
        MyDDMembers = MyDDItem.Tag
        IsEnabled = MyDDMembers Is Nothing
        If IsEnabled = False Then
            IsEnabled = MyDDMembers.Count <= 0
        End If
        If IsEnabled Then
            Exit Sub
        End If
        MyCellMeasureUnique = String.Empty
        For Each MyMember In MyDDMembers
            ' Members of the measures level are skipped, so only dimension members become
            ' drill members.
            IsEnabled = Not String.Equals(MyMember.LevelName, "[Measures].[MeasuresLevel]")
            If IsEnabled Then
                MyDDAxe = GetTableAxisIndex(MyMember)
                MyHierarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, MyMember)
                MyPP = Nothing
                ' A member that is on neither the row axis nor the column axis is ignored.
                Select Case MyDDAxe
                    Case PivotAxisIndex.ColumnAxis
                        MyPP = Me.ParserBuilder.ColumnParser.ParserHierarchies(MyHierarchy.UniqueName)
                        MyPP.AddMember(New PivotMember(MyMember.UniqueName, MyMember.Caption, MyDDAxe, AdomdHelper.GetParentLevel(Me.Cube, MyMember)), True)
                        Me.ParserBuilder.ColumnParser.ReDrawString(PivotAxisIndex.ColumnAxis, False)
                        ' The query text is rebuilt after every member, but only the last text
                        ' is run.
                        MyCellMeasureUnique = mvarParserBuilder.ToOlapString
                    Case PivotAxisIndex.RowAxis
                        MyPP = Me.ParserBuilder.RowParser.ParserHierarchies(MyHierarchy.UniqueName)
                        MyPP.AddMember(New PivotMember(MyMember.UniqueName, MyMember.Caption, MyDDAxe, AdomdHelper.GetParentLevel(Me.Cube, MyMember)), True)
                        Me.ParserBuilder.RowParser.ReDrawString(PivotAxisIndex.RowAxis, False)
                        MyCellMeasureUnique = mvarParserBuilder.ToOlapString
                End Select
            End If
        Next
        ' The text stays empty when every member was skipped, and then no query runs.
        IsEnabled = Not String.IsNullOrEmpty(MyCellMeasureUnique)
        If IsEnabled Then
            ExecuteQuery(MyCellMeasureUnique, False)
        End If

    End Sub

#End Region

#Region "Setting Level fgCell"


    Private Sub DDMemberMoreClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Return
    End Sub


#End Region


End Class
