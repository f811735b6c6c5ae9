Imports Cydalio.Common.Fonctionnel
Imports Cydalio.Olap.Controls
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Solutions
Imports Cydalio.Olap.Javascript.Olap
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Adomd.Connectors
Imports Cydalio.Solutions.Forms
Imports Cydalio.Connectors

''' <summary>
''' Pivot table backed by an ADOMD cell set. It can toggle hierarchy subtotals, build an HTML
''' info panel and take over another table of the same exact type.
''' </summary>
Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Flips subtotals for one hierarchy in both the parser model and the pivot data, then
    ''' re-runs the query. The column axis is searched first, so only the column side flips if
    ''' the hierarchy is found there.
    ''' </summary>
    Private Sub OnDisplayHierarchyVisualTotals(MyHierarchy As Cydalio.Connectors.Olap.Hierarchy)

        Dim SQL As String
        Dim Hier As ParserHierarchy
        Dim MyAxis As PivotAxisIndex
        Dim mvHierarchy As PivotHierarchy

        Hier = Nothing
        MyAxis = PivotAxisIndex.None

        Hier = mvarParserBuilder.ColumnAxis.Hierarchies.SelectHierarchy(MyHierarchy.UniqueName)

        If Hier Is Nothing Then

            Hier = mvarParserBuilder.RowAxis.Hierarchies.SelectHierarchy(MyHierarchy.UniqueName)

            If Hier Is Nothing = False Then

                Hier.ShowTotal = Not Hier.ShowTotal

                ' Here PivotAxes(1) is paired with the row axis and PivotAxes(0) with the
                ' column axis. Every pivot hierarchy with a matching unique name flips.
                For Each mvHierarchy In PivotData.PivotAxes(1).PivotHierarchies
                    If mvHierarchy.Hierarchy.UniqueName = MyHierarchy.UniqueName Then
                        mvHierarchy.ShowTotal = Not mvHierarchy.ShowTotal
                    End If
                Next

                MyAxis = PivotAxisIndex.RowAxis

            End If

        Else

            Hier.ShowTotal = Not Hier.ShowTotal

            For Each mvHierarchy In PivotData.PivotAxes(0).PivotHierarchies
                If mvHierarchy.Hierarchy.UniqueName = MyHierarchy.UniqueName Then
                    mvHierarchy.ShowTotal = Not mvHierarchy.ShowTotal
                End If
            Next

            MyAxis = PivotAxisIndex.ColumnAxis

        End If

        ' A hierarchy on neither axis changes nothing and runs no query.
        If Hier Is Nothing Then Exit Sub

        SQL = ""

        Select Case MyAxis
            Case PivotAxisIndex.ColumnAxis
                ParserBuilder.ColumnAxis.RefreshAxis(MyAxis, False)
                SQL = mvarParserBuilder.BuildSQL
            Case PivotAxisIndex.RowAxis
                ParserBuilder.RowAxis.RefreshAxis(MyAxis, False)
                SQL = mvarParserBuilder.BuildSQL
        End Select

        ' An empty query skips execution, but the flipped totals stay in place.
        If SQL.IsEmpty() Then Exit Sub

        ExecuteQuery(SQL, False)

    End Sub

    Public Overrides ReadOnly Property OlapInfo() As String
        Get
            ' Row template for one property. Each use replaces the placeholders in a copy, so
            ' the constant stays reusable.
            Const PropertyN As String = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"

            Dim Info As String
            Dim Property1, PropertyV As String

            Info = String.Empty

            Info &= "<table><tr><td><parm><img src='res://CubeConnected'></parm></td>"
            Info &= "<td><parm></parm></td>"
            Info &= "<td><b><parm>@Title</parm></b></td></tr></table>"

            Info = Replace(Info, "@Title", Page.Title)

            Info &= "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"

            ' When properties are shown, the date comes from the first cube of the cell set.
            ' Otherwise it comes from the page.
            If Page.ViewManager.ShowProperties > 0 Then

                ' Any missing link in the cell set metadata returns only the title and rule.
                If mvarCellSet Is Nothing Then Return Info

                If mvarCellSet.OlapInfo Is Nothing Then Return Info

                If mvarCellSet.OlapInfo.CubeInfo Is Nothing Then Return Info

                If mvarCellSet.OlapInfo.CubeInfo.Cubes Is Nothing Then Return Info

                ' With no cubes, no property table is added.
                If mvarCellSet.OlapInfo.CubeInfo.Cubes.Count > 0 Then

                    Info &= "<table>"

                    PropertyV = PropertyN
                    PropertyV = Replace(PropertyV, "@PropertyName", "Last Data Update")
                    PropertyV = Replace(PropertyV, "@PropertyValue", mvarCellSet.OlapInfo.CubeInfo.Cubes(0).LastDataUpdate.ToString())

                    Info &= PropertyV

                    Info &= "</table>"

                End If

            Else

                Info &= "<table>"

                Property1 = PropertyN
                Property1 = Replace(Property1, "@PropertyName", "Last Data Update")
                Property1 = Replace(Property1, "@PropertyValue", Page.LastDataUpdate)

                Info &= Property1

                Info &= "</table>"

            End If

            Return Info

        End Get
    End Property

    Private Sub DoEditorOperation(ByVal MyOperation As PivotTableOperations, ByVal MyObject As Object)

    End Sub

    Public Overrides Sub Paste(MyDataObject As Object)

        If MyDataObject Is Nothing Then Exit Sub

        ' The exact type test ignores subclasses, and any other object is silently not pasted.
        Select Case True
            Case MyDataObject.GetType Is GetType(AdomdPivotTable)
                PasteAdomdTable(CType(MyDataObject, AdomdPivotTable))
        End Select

    End Sub

    Private Sub PasteAdomdTable(MySource As AdomdPivotTable)

        Dim mvStyle As PivotStyle
        Dim mvProperty As PivotProperty
        Dim mvMeasure As PivotMeasure
        Dim SQL As String

        ' These checks run before the clears, so an incomplete source leaves this table
        ' unchanged.
        If MySource.PivotData Is Nothing Then Exit Sub

        If MySource.ParserBuilder Is Nothing Then Exit Sub

        ' Paste replaces this table's styles, properties and measures rather than merging
        ' them.
        Me.Styles.Clear()
        Me.CustomProperties.Clear()
        Me.PivotMeasures.Clear()

        ' Clone Properties
        If MySource.Styles Is Nothing = False AndAlso MySource.Styles.Count > 0 Then

            For Each mvStyle In MySource.Styles
                Me.Styles.Add(mvStyle.Clone)
            Next

        End If

        If MySource.CustomProperties.Count > 0 Then

            For Each mvProperty In MySource.CustomProperties
                Me.CustomProperties.Add(mvProperty.Clone)
            Next

        End If

        If MySource.PivotMeasures Is Nothing = False AndAlso MySource.PivotMeasures.Count > 0 Then

            For Each mvMeasure In MySource.PivotData.PivotMeasures
                Me.CustomMeasures.Add(mvMeasure.Clone)
            Next

        End If

        ' Clone Data
        mvarDataSource = MySource.DataSource

        mvarPivotData = MySource.PivotData.Clone

        mvarParserBuilder = MySource.ParserBuilder.Clone(True)

        ' The query is built from this table's cloned builder, not the source's.
        SQL = mvarParserBuilder.BuildSQL

        If SQL.IsEmpty() Then Exit Sub

        ExecuteQuery(SQL, True)

    End Sub

    Public Overrides Sub ResetLanguage()

    End Sub

    Public Overrides Property Languages As Cydalio.Common.Constants.LanguageEnum
        Get

        End Get
        Set(value As Cydalio.Common.Constants.LanguageEnum)

        End Set
    End Property

End Class
