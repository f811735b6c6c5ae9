' Supplies the ADO MD pivot table's summary markup and its paste behaviour. OlapInfo builds an
' HTML-like fragment with a cube header and a last-update row. When the cube has no measures, the
' date comes from the cube itself; otherwise it comes from the first cube in the cached cell set's
' metadata. Paste accepts only another AdomdPivotTable and hands it to PasteAdomdTable. That
' method replaces this table's styles, properties and measures with clones, takes over the
' source's data source, pivot data and parser builder, then re-runs the query from the builder's
' connection string.
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports System.Data.OleDb
Imports Cydalio.OlapParser.Constants
Imports Cydalio.Common.Enums
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports System.Windows.Forms
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data
Imports System.Data.Common
Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Public Overrides ReadOnly Property OlapInfo() As String
        Get
            Dim xInfo As String
            Dim xRowST As String
            Dim xCubeRowST As String
            Dim xIsEmpty As Boolean

            xInfo = String.Empty
            ' Header row: the connected-cube icon, an empty spacer cell and the bold cube caption,
            ' each value wrapped in a parm tag.
            xInfo = xInfo & "<table><tr><td><parm><img src='res://CubeConnected'></parm></td>"
            xInfo = xInfo & "<td><parm></parm></td>"
            xInfo = xInfo & "<td><b><parm>@Title</parm></b></td></tr></table>"
            ' Start 1 and count -1 replace every occurrence of the placeholder, matched
            ' case-sensitively.
            xInfo = Replace(xInfo, "@Title", Me.Cube.Caption, 1, -1, CompareMethod.Binary)
            xInfo = xInfo & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"

            xIsEmpty = Me.Cube.Measures.Count <= 0
            ' With no measures, the row uses the cube object's own LastUpdated and returns before
            ' the cell set is consulted.
            If xIsEmpty Then
                xInfo = xInfo & "<table>"
                xRowST = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                xRowST = Replace(xRowST, "@PropertyName", "Last Data Update", 1, -1, CompareMethod.Binary)
                xRowST = Replace(xRowST, "@PropertyValue", Me.Cube.LastUpdated, 1, -1, CompareMethod.Binary)
                xInfo = xInfo & xRowST
                xInfo = xInfo & "</table>"
                Return xInfo
            End If

            ' Each link of the cell set's metadata chain is checked in turn; any missing or empty
            ' link returns only the header and rule, with no properties table.
            xIsEmpty = mvarCellSet Is Nothing
            If xIsEmpty Then
                Return xInfo
            End If
            xIsEmpty = mvarCellSet.OlapInfo Is Nothing
            If xIsEmpty Then
                Return xInfo
            End If
            xIsEmpty = mvarCellSet.OlapInfo.CubeInfo Is Nothing
            If xIsEmpty Then
                Return xInfo
            End If
            xIsEmpty = mvarCellSet.OlapInfo.CubeInfo.Cubes Is Nothing
            If xIsEmpty Then
                Return xInfo
            End If
            xIsEmpty = mvarCellSet.OlapInfo.CubeInfo.Cubes.Count <= 0
            If xIsEmpty Then
                Return xInfo
            End If

            xInfo = xInfo & "<table>"
            xCubeRowST = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
            xCubeRowST = Replace(xCubeRowST, "@PropertyName", "Last Data Update", 1, -1, CompareMethod.Binary)
            ' Only the first cube listed in the cell set's CubeInfo supplies the date.
            xCubeRowST = Replace(xCubeRowST, "@PropertyValue", mvarCellSet.OlapInfo.CubeInfo.Cubes(0).LastDataUpdate.ToString(), 1, -1, CompareMethod.Binary)
            xInfo = xInfo & xCubeRowST
            xInfo = xInfo & "</table>"
            Return xInfo
        End Get
    End Property

    Private Sub DoEditorOperation(ByVal MyOperation As PivotTableOperations, Optional ByVal MyObject As Object = Nothing)

    End Sub

    Public Sub Paste(ByVal MyDataObject As Object)
        Dim xIsCorect As Boolean = MyDataObject Is Nothing
        If xIsCorect Then
            Return
        End If

        ' The comparison is on the exact runtime type, so a subclass of AdomdPivotTable is ignored
        ' just like any unrelated object.
        xIsCorect = True = (MyDataObject.GetType Is GetType(AdomdPivotTable))
        If Not xIsCorect Then
            Return
        End If
        Me.PasteAdomdTable(MyDataObject)
    End Sub

    Private Sub PasteAdomdTable(ByVal MySource As AdomdPivotTable)
        Dim xConnectionString As String
        Dim xPivotStyle As PivotStyle
        Dim xPivotProperty As PivotProperty
        Dim xPivotMeasure As PivotMeasure
        Dim xIsCorect As Boolean

        ' Without both pivot data and a parser builder, the method returns before anything in this
        ' table is changed.
        xIsCorect = MySource.PivotData IsNot Nothing AndAlso MySource.ParserBuilder IsNot Nothing
        If Not xIsCorect Then
            Return
        End If

        ' Clearing first means an empty source collection leaves this table's collection empty
        ' instead of keeping its old entries.
        Me.PivotStyles.Clear()
        Me.PivotProperties.Clear()
        Me.PivotMeasures.Clear()

        xIsCorect = MySource.PivotStyles IsNot Nothing AndAlso MySource.PivotStyles.Count > 0
        If xIsCorect Then
            ' Each entry is added as a clone, not as the source's own instance.
            For Each xPivotStyle In MySource.PivotStyles
                Me.PivotStyles.Add(xPivotStyle.Clone())
            Next
        End If

        xIsCorect = MySource.PivotProperties.Count > 0
        If xIsCorect Then
            For Each xPivotProperty In MySource.PivotProperties
                Me.PivotProperties.Add(xPivotProperty.Clone())
            Next
        End If

        xIsCorect = MySource.PivotMeasures IsNot Nothing AndAlso MySource.PivotMeasures.Count > 0
        If xIsCorect Then
            For Each xPivotMeasure In MySource.PivotData.PivotMeasures
                Me.PivotMeasures.Add(xPivotMeasure.Clone())
            Next
        End If

        ' The data source field is assigned directly, while the pivot data and parser builder are
        ' cloned.
        mvarDataSource = MySource.mvarDataSource
        mvarPivotData = CType(MySource.PivotData.Clone, PivotData)
        mvarParserBuilder = CType(MySource.ParserBuilder.Clone(True), ParserBuilder)
        ' CStr turns the cloned builder into the connection string that ExecuteQuery receives.
        xConnectionString = CStr(mvarParserBuilder)

        ' An empty string keeps the copied layout but runs no query.
        xIsCorect = Not String.IsNullOrEmpty(xConnectionString)
        If Not xIsCorect Then
            Return
        End If
        ExecuteQuery(xConnectionString, True)
    End Sub

    Public Overrides Sub ResetLanguage()

    End Sub


End Class
