' Adds member-property output to the pivot grid, first for hierarchies on the column axis (axis 0)
' and then for those on the row axis (axis 1). For each hierarchy that CheckHierarchy rejects, the
' parser hierarchy with the same unique name is looked up, and each of its property names is
' passed to DisplayMemberPropertiesOnAxis together with one shared data style.
Imports Cydalio.Olap
Imports Cydalio.Olap.MDX
Imports Cydalio.Olap.QueryOnly
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Solutions.Data
Imports Cydalio.Common.Strings
Imports C1.Win.C1FlexGrid

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Display members properties"
    Private Sub DisplayMemberProperties()
        ' Any missing or empty piece ends the method with no output, so a result with axes but
        ' zero cells shows no properties.
        If Me.PivotData Is Nothing Then Exit Sub
        If Me.PivotData.Axes Is Nothing Then Exit Sub
        If Me.PivotData.Axes.Count <= 0 Then Exit Sub
        If Me.PivotData.Cells.Count <= 0 Then Exit Sub
        ' Fetched once and reused for both axes.
        Dim dataStyle As CellStyle = Me.CS("DataStyle")
        If Me.PivotData.Axes(0).Hierarchies.Count > 0 Then
            For Each hier As PivotHierarchy In Me.PivotData.Axes(0).Hierarchies
                If Me.CheckHierarchy(hier) = False Then
                    ' A hierarchy with no parser counterpart is skipped.
                    Dim hierObj As ParserHierarchy = CType(Me.SolutionObject.ParserReference.Hierarchies(hier.UniqueName), ParserHierarchy)
                    If hierObj Is Nothing = False AndAlso hierObj.Properties Is Nothing = False AndAlso hierObj.Properties.Count > 0 Then
                        ' Names come from PropertyNames, but only after Properties is found to be
                        ' non-empty.
                        Dim coll As CVStrings = CType(hierObj.PropertyNames, CVStrings)
                        If coll Is Nothing = False AndAlso coll.Count > 0 Then
                            For Each propName As String In coll
                                Me.DisplayMemberPropertiesOnAxis(hierObj, propName, PivotAxisIndex.ColumnAxis, dataStyle)
                            Next
                        End If
                    End If
                End If
            Next
        End If
        ' A result with only a column axis stops here, after its column properties are done.
        If Me.PivotData.Axes.Count <= 1 Then Exit Sub
        If Me.PivotData.Axes(1).Hierarchies.Count <= 0 Then Exit Sub
        For Each hier1 As PivotHierarchy In Me.PivotData.Axes(1).Hierarchies
            If Me.CheckHierarchy(hier1) = False Then
                Dim hierObj As ParserHierarchy = CType(Me.SolutionObject.ParserReference.Hierarchies(hier1.UniqueName), ParserHierarchy)
                If hierObj Is Nothing = False AndAlso hierObj.Properties Is Nothing = False AndAlso hierObj.Properties.Count > 0 Then
                    Dim coll As CVStrings = CType(hierObj.PropertyNames, CVStrings)
                    If coll Is Nothing = False AndAlso coll.Count > 0 Then
                        For Each propName As String In coll
                            Me.DisplayMemberPropertiesOnAxis(hierObj, propName, PivotAxisIndex.RowAxis, dataStyle)
                        Next
                    End If
                End If
            End If
        Next
    End Sub
#End Region

End Class
