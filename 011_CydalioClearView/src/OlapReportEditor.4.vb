' Left out (README): an older MDX editor (PowerMDXEditor is the built one): nothing that builds creates it.
#Region " Imports "

Imports System.IO
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports system.xml

Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.Win.C1Input
Imports C1.Win.C1Chart
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1InputPanel

Imports Lormetro.Core.net2
Imports Lormetro.Client.net2
Imports Cydalio.DBServer
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap

Imports Cydalio.Win.SQL
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Connector
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls

Imports Cydalio.Olap.Data

Imports Cydalio.Solutions
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls.Editors


#End Region

Partial Public Class OlapReportEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Declarations "
#End Region

#Region " Report Root and Functions "

    ''' <summary>
    ''' Built lazily on first read and cached, so the Cube and ImageList in effect at that moment
    ''' are the ones the control keeps; later reads return the same instance without repopulating.
    ''' </summary>
    Public ReadOnly Property MeasureSource() As DimOlapReport
        Get
            If mvarMeasureSource Is Nothing Then
                mvarMeasureSource = New DimOlapReport(DimensionAreaEnum.Source)
                mvarMeasureSource.DisplayMode = DimensionDisplayMode.Measures
                mvarMeasureSource.Dock = DockStyle.Fill
                mvarMeasureSource.ImageList = ImageList
                mvarMeasureSource.Cube = Cube
                mvarMeasureSource.Populate()
            End If

            Return mvarMeasureSource
        End Get
    End Property

    ''' <summary>
    ''' Same lazy, cached pattern as MeasureSource, but the control is switched to show named sets
    ''' instead of measures.
    ''' </summary>
    Public ReadOnly Property NamedSetSource() As DimOlapReport
        Get
            If mvarNamedSetSource Is Nothing Then
                mvarNamedSetSource = New DimOlapReport(DimensionAreaEnum.Source)
                mvarNamedSetSource.DisplayMode = DimensionDisplayMode.NamedSets
                mvarNamedSetSource.Dock = DockStyle.Fill
                mvarNamedSetSource.ImageList = ImageList
                mvarNamedSetSource.Cube = Cube
                mvarNamedSetSource.Populate()
            End If

            Return mvarNamedSetSource
        End Get
    End Property

    Public ReadOnly Property PivotFunctionSource() As PivotFunctionSource
        Get
            If mvarPivotFunctionSource Is Nothing Then
                ' Reading MeasureSource here forces the measures control to be built first if it
                ' does not exist yet, so the function source is always tied to that cached
                ' instance.
                mvarPivotFunctionSource = New PivotFunctionSource(ImageList, MeasureSource, Repository.PivotFunctions)
                mvarPivotFunctionSource.Load()
            End If

            Return mvarPivotFunctionSource
        End Get
    End Property

    ''' <summary>
    ''' Cached after the first successful creation. If Connection.CreatePivotTable returns Nothing,
    ''' nothing is cached, and the next read tries again.
    ''' </summary>
    Public Overridable ReadOnly Property PivotTable() As PivotTable Implements Cydalio.Win.OLAP.IPivotTableEvents.PivotTable
        Get
            If RootPivotTable IsNot Nothing Then
                Return RootPivotTable
            End If

            ' The layout-aware overload is used only when both PivotLayout and PivotSettings are
            ' set; if either is missing, the plain overload is used.
            If PivotLayout Is Nothing OrElse PivotSettings Is Nothing Then
                RootPivotTable = Connection.CreatePivotTable()
            Else
                RootPivotTable = Connection.CreatePivotTable(PivotLayout, PivotSettings)
            End If

            If RootPivotTable IsNot Nothing Then
                RootPivotTable.Store = PivotStore
                ' The measures control becomes the table's host, so reading PivotTable also builds
                ' MeasureSource if needed.
                RootPivotTable.Host = MeasureSource
                RootPivotTable.ColorSchema = Repository.ColorSchema
            End If

            ' Stored styles replace the table's own styles only when the list holds at least one
            ' entry; an empty or missing list leaves the created table's styles untouched.
            If RootPivotTable IsNot Nothing AndAlso Not mvarPivotStyles Is Nothing Then
                If mvarPivotStyles.Count > 0 Then
                    RootPivotTable.Styles.Clear()
                    For Each mvarPivotStyle As PivotStyle In mvarPivotStyles
                        ' Each style is added as its Clone() result rather than the instance held
                        ' in mvarPivotStyles.
                        RootPivotTable.Styles.Add(mvarPivotStyle.Clone())
                    Next
                End If
            End If

            Return RootPivotTable
        End Get
    End Property

#End Region

#Region " Report File MDX Query"
    ''' <summary>
    ''' Returns whatever text the editor holds right now, not the MDX saved into any query.
    ''' </summary>
    Public Overridable ReadOnly Property MdxCommand() As String
        Get
            Return CStr(ProvlemSnowdropReport.Value)
        End Get
    End Property

#End Region

#Region " Report File MetaData "
    ''' <summary>
    ''' Validates the MDX, resolves a target SolutionFile (asking handlers of Save if none is held
    ''' yet), adds a one-sheet, one-group, one-panel pivot layout to it, then copies the parsed
    ''' query into that first panel.
    ''' </summary>
    Private Sub RBSaveAS_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim blnCondition As Boolean

        Dim rpoPivotData As PivotData
        Dim rpoCallerObject As Object

        Dim rptReportSheetType As ReportSheetType
        Dim rptReportSheetTypes As ReportSheetTypes

        Dim rptReportSheet As ReportSheet
        Dim rptReportGroup As ReportGroup

        Dim rptReportGroupType As ReportGroupType
        Dim rptReportPanelType As ReportPanelType

        Dim rptReportPanel As ReportPanel
        Dim mvarPivotQuery As PivotQuery

        If String.IsNullOrEmpty(CStr(ProvlemSnowdropReport.Value)) Then
            Call MessageBox.Show("MDX cannot be empty", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        blnCondition = Me.Cube Is Nothing
        If blnCondition Then
            Exit Sub
        End If

        ' The MDX is parsed against the current cube, and the result is both the validity test
        ' below and the source of the values copied at the end.
        rpoPivotData = New PivotData(Me.Cube, CStr(ProvlemSnowdropReport.Value), False)

        blnCondition = False
        ' All three checks must pass: at least one measure, a non-empty cube name, and a non-empty
        ' MDX command. For example, a query that names a cube but selects no measures fails the
        ' first check and shows the error.
        blnCondition = rpoPivotData.Measures.Count > 0
        If blnCondition Then
            blnCondition = Not String.IsNullOrEmpty(rpoPivotData.CubeName)
        End If
        If blnCondition Then
            blnCondition = Not String.IsNullOrEmpty(rpoPivotData.MdxCommand)
        End If

        If Not blnCondition Then
            Call MessageBox.Show("MDX is not correct.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If mvarSolutionFile Is Nothing Then
            rpoCallerObject = Nothing
            ' Handlers are expected to hand back the target file through rpoCallerObject; the
            ' result is kept only when its runtime type is exactly SolutionFile, so a derived type
            ' is ignored.
            RaiseEvent Save(Me, rpoCallerObject, DirectCast(Connection.Project.Solution, Solution))

            If rpoCallerObject IsNot Nothing Then
                If rpoCallerObject.GetType() Is GetType(SolutionFile) Then
                    mvarSolutionFile = DirectCast(rpoCallerObject, SolutionFile)
                End If
            End If
        End If

        ' If no handler supplied a file, the save ends silently, with no message.
        If mvarSolutionFile Is Nothing Then
            Exit Sub
        End If

        rptReportSheetTypes = New ReportSheetTypes
        rptReportSheetType = New ReportSheetType("Sheet 1", mvarSolutionFile.DocumentDatatype)
        rptReportGroupType = New ReportGroupType("Group 1")
        ' The panel is created as a pivot query on the current connection, which is why the
        ' panel's Query is later expected to be a PivotQuery.
        rptReportPanelType = New ReportPanelType(QueryTypeEnum.Pivot, Connection, "Panel 1", QueryUsageMode.Default)

        rptReportGroupType.Panels.Add(rptReportPanelType)
        rptReportSheetType.Groups.Add(rptReportGroupType)
        rptReportSheetTypes.Add(rptReportSheetType)

        ' Only the first sheet, group and panel of the file are inspected afterwards; each step
        ' below exits quietly when its level is empty or missing.
        Call FileSolutionAdd(mvarSolutionFile, rptReportSheetTypes, Nothing, String.Empty, False)

        If mvarSolutionFile Is Nothing Then
            Exit Sub
        End If

        If mvarSolutionFile.Sheets.Count <= 0 Then
            Exit Sub
        End If

        rptReportSheet = mvarSolutionFile.Sheets(0)
        If rptReportSheet.Groups.Count <= 0 Then
            Exit Sub
        End If

        rptReportGroup = rptReportSheet.Groups(0)
        If rptReportGroup Is Nothing Then
            Exit Sub
        End If

        If rptReportGroup.Panels.Count <= 0 Then
            Exit Sub
        End If

        rptReportPanel = rptReportGroup.Panels(0)
        If rptReportPanel.Query Is Nothing Then
            Exit Sub
        End If

        ' Exact type comparison, so only a query whose runtime type is PivotQuery itself receives
        ' the parsed MDX.
        If rptReportPanel.Query.GetType() IsNot GetType(PivotQuery) Then
            Exit Sub
        End If

        mvarPivotQuery = DirectCast(rptReportPanel.Query, PivotQuery)

        If rpoPivotData IsNot Nothing Then
            ' Columns, rows, filters, calculations and layout are assigned from the parsed data as
            ' they are, together with cube name and MDX text.
            mvarPivotQuery.Columns = rpoPivotData.Columns
            mvarPivotQuery.Rows = rpoPivotData.Rows
            mvarPivotQuery.CubeName = rpoPivotData.CubeName
            mvarPivotQuery.Filters = rpoPivotData.Filters
            mvarPivotQuery.Calculations = rpoPivotData.Calculations
            mvarPivotQuery.MdxCommand = rpoPivotData.MdxCommand
            mvarPivotQuery.Layout = rpoPivotData.Layout
        End If

        ' The saved query is left with no parameters after the copy.
        mvarPivotQuery.Parameters.Clear()

    End Sub
#End Region

End Class
