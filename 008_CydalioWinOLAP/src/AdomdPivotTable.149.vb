' Supports member properties in the ADOMD pivot grid. One routine decides whether a grid cell
' holds a member whose unique name matches the property named by a member-property function on the
' current row or column axis. A menu handler clears the properties of a member's hierarchy and
' requeries. Both work on the parsed query held in CurrentPivotCube. The handler rebuilds the
' changed axis before asking mvarParserBuilder for new query text, so the text it passes to
' ExecuteQuery reflects the removal.
Imports C1.Win.C1Ribbon
Imports Cydalio.Common.Utility
Imports Cydalio.Common.Data
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.OlapParser.Data
Imports Cydalio.OlapServer
Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable
    ''' <summary>
    ''' Returns True as soon as any member-property function's first parameter equals the unique
    ''' name of the member behind the cell, checking row functions before column functions.
    ''' </summary>
    Private Function IsCellSortDefined(ByVal MyRow As Integer, ByVal MyColumn As Integer) As Boolean
        ' Only edit usage searches at all; read-only and any other mode end with False.
        If UsageMode = QueryUsageMode.EditUsage Then
            If CurrentPivotCube Is Nothing Then
                Return False
            End If
            'Walk through the row members
            For Each f As ParserFunction In CType(CurrentPivotCube.Rows.Functions, List(Of ParserFunction))
                If f.IsMemberProperty Then
                    Dim mbr As Object = GetCellInfo(MyRow, MyColumn)
                    ' Indexing (0) requires each member-property function to carry at least one
                    ' parameter, and that parameter's value is taken as the property name.
                    Dim propertyName As String = CStr(CType(f.FunctionParameters, List(Of ParserFunctionParameter))(0).Value)
                    ' An empty name ends the whole search with False, even if a later function or
                    ' the column axis would have matched.
                    If String.IsNullOrEmpty(propertyName) Then
                        Return False
                    End If
                    If mbr IsNot Nothing Then
                        ' Types are compared exactly, so a subclass of these types matches no case
                        ' and is skipped.
                        Select Case True
                            Case mbr.GetType() Is GetType(Member)
                                ' String.Equals here is ordinal and case-sensitive, so names
                                ' differing only in case do not count as a match.
                                If CType(mbr, Member).UniqueName.Equals(propertyName) Then
                                    Return True
                                End If
                            Case mbr.GetType() Is GetType(PivotMember)
                                Dim prop As PivotMember = CType(mbr, PivotMember)
                                ' For the wrapper types, the wrapped ADOMD member is compared
                                ' instead, and only when it is exactly a Member.
                                If prop.AdomdMember IsNot Nothing AndAlso prop.AdomdMember.GetType() Is GetType(Member) Then
                                    If CType(prop.AdomdMember, Member).UniqueName.Equals(propertyName) Then
                                        Return True
                                    End If
                                End If
                            Case mbr.GetType() Is GetType(PivotWithMember)
                                Dim vmember As PivotWithMember = CType(mbr, PivotWithMember)
                                If vmember.AdomdMember IsNot Nothing AndAlso vmember.AdomdMember.GetType() Is GetType(Member) Then
                                    If CType(vmember.AdomdMember, Member).UniqueName.Equals(propertyName) Then
                                        Return True
                                    End If
                                End If
                        End Select
                    End If
                End If
            Next
            'Now if sort is not defined by searching first row member properties, check the column properties
            For Each f As ParserFunction In CType(CurrentPivotCube.Columns.Functions, List(Of ParserFunction))
                If f.IsMemberProperty Then
                    Dim mbr As Object = GetCellInfo(MyRow, MyColumn)
                    Dim propertyName As String = CStr(CType(f.FunctionParameters, List(Of ParserFunctionParameter))(0).Value)
                    If String.IsNullOrEmpty(propertyName) Then
                        Return False
                    End If
                    If mbr IsNot Nothing Then
                        Select Case True
                            Case mbr.GetType() Is GetType(Member)
                                If CType(mbr, Member).UniqueName.Equals(propertyName) Then
                                    Return True
                                End If
                            Case mbr.GetType() Is GetType(PivotMember)
                                Dim prop As PivotMember = CType(mbr, PivotMember)
                                If prop.AdomdMember IsNot Nothing AndAlso prop.AdomdMember.GetType() Is GetType(Member) Then
                                    If CType(prop.AdomdMember, Member).UniqueName.Equals(propertyName) Then
                                        Return True
                                    End If
                                End If
                            Case mbr.GetType() Is GetType(PivotWithMember)
                                Dim vmember As PivotWithMember = CType(mbr, PivotWithMember)
                                If vmember.AdomdMember IsNot Nothing AndAlso vmember.AdomdMember.GetType() Is GetType(Member) Then
                                    If CType(vmember.AdomdMember, Member).UniqueName.Equals(propertyName) Then
                                        Return True
                                    End If
                                End If
                        End Select
                    End If
                End If
            Next
        ElseIf UsageMode = QueryUsageMode.ReadOnlyUsage Then
            Return False
        End If
        Return False
    End Function
    ''' <summary>
    ''' Menu handler whose Tag must be exactly an ADOMD Member. It finds that member's hierarchy on
    ''' its axis, drops all its properties and re-runs the rebuilt query.
    ''' </summary>
    Private Sub OnRemoveMemberProperties(ByVal MySender As Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then Exit Sub
        If Not MySender.GetType() Is GetType(System.Windows.Forms.ToolStripMenuItem) Then Exit Sub
        Dim mnu As System.Windows.Forms.ToolStripMenuItem = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
        If mnu Is Nothing Then Exit Sub
        If mnu.Tag Is Nothing Then Exit Sub
        If Not mnu.Tag.GetType() Is GetType(Member) Then Exit Sub
        Dim member1 As Member = CType(mnu.Tag, Member)
        Dim tableAxisIndex As PivotAxisIndex = GetTableAxisIndex(member1)
        ' The tabular axis is left untouched because no row or column hierarchy is looked up for
        ' it.
        If tableAxisIndex = PivotAxisIndex.OlapTabularAxis Then Exit Sub
        ' The PivotMember is built so that its parent level yields the hierarchy unique name used
        ' for the lookup below.
        Dim newMember As PivotMember = New PivotMember(member1.UniqueName, member1.Caption, tableAxisIndex, AdomdHelper.GetParentLevel(CType(OlapCube, Cydalio.Connectors.Olap.Cube), member1))
        If newMember Is Nothing Then Exit Sub
        Dim device As ParserHierarchy = Nothing
        Select Case tableAxisIndex
            Case PivotAxisIndex.Columns
                ' The hierarchy is found by unique name on the member's own axis. Any axis other
                ' than Columns or Rows leaves device as Nothing, and the handler exits.
                device = CType(CurrentPivotCube.Columns.Hierarchies.Item(newMember.ParentLevel.ParentHierarchy.UniqueName), ParserHierarchy)
            Case PivotAxisIndex.Rows
                device = CType(CurrentPivotCube.Rows.Hierarchies.Item(newMember.ParentLevel.ParentHierarchy.UniqueName), ParserHierarchy)
        End Select
        If device Is Nothing Then Exit Sub
        If device.Properties.Count > 0 Then
            ' Clear removes every property on the hierarchy, not only one.
            device.Properties.Clear()
            Dim propertyValue As String = String.Empty
            Select Case tableAxisIndex
                Case PivotAxisIndex.Columns
                    ' The axis is rebuilt before BuildQuery so the generated text no longer
                    ' carries the cleared properties.
                    CurrentPivotCube.Columns.RebuildAxis(tableAxisIndex, False)
                    propertyValue = CStr(mvarParserBuilder.BuildQuery())
                Case PivotAxisIndex.Rows
                    CurrentPivotCube.Rows.RebuildAxis(tableAxisIndex, False)
                    propertyValue = CStr(mvarParserBuilder.BuildQuery())
            End Select
            ' Nothing is executed when the builder returns empty text or when the hierarchy had no
            ' properties to begin with.
            If Not String.IsNullOrEmpty(propertyValue) Then
                ExecuteQuery(propertyValue, False)
            End If
        End If
    End Sub
End Class
