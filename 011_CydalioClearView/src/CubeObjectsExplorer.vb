' Hosts three tabbed trees of a cube's objects (dimensions, measures and named sets) and connects
' them to the active pivot table. IntializeDataExplorer fills the tab pages for a pivot table's
' cube. It creates one source control per cube and view kind and caches it in a lazily created
' collection, so later calls for the same cube reuse it. Each source reports actions through
' PropertyChanged, which OnPivotMetaDataSource routes to the pivot table, the caller, the status
' bar or the current document. Those targets come from the hosting form when it implements the
' relevant interface, otherwise from the caller passed to the constructor.
Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports C1.Win.C1Command

Public Class CubeObjectsExplorer

    ''' <summary>
    ''' One cache per tab, each holding source controls looked up by cube. The fields stay Nothing
    ''' until the matching property is first read, which InitialiseColorSchema relies on to skip
    ''' caches that were never used.
    ''' </summary>
    Private mvarDimensionSources As CubeObjectsSources
    Private mvarMeasureSources As CubeObjectsSources
    Private mvarNamedSetSources As CubeObjectsSources
    ''' <summary>
    ''' Supplies the image list, colour schema and KPI browsing, and is the fallback for pivot
    ''' table, document and status bar lookup. The constructor and several methods cast it to those
    ''' interfaces.
    ''' </summary>
    Private mvarCaller As IPowerPanel

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' mvarCaller is assigned before the image list is read from it, and Caller must implement
    ''' IImageList or the cast raises an exception. The three page icons index into that same
    ''' 16-pixel list.
    ''' </summary>
    Public Sub New(ByRef MyCaller As IPowerPanel)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        mvarCaller = MyCaller
        Me.TabControlDimensions.TabLook = TabLookEnum.Dotnet2
        Me.TabControlDimensions.ImageList = CType(mvarCaller, IImageList).ImageList16
        Me.TabControlDimensions.SelectedPageIndex = 0
        Me.TabControlDimensions.BoldSelected = True
        Me.TabControlDimensions.TextAlignment = StringAlignment.Near

        Me.PageDimensions.ImageIndex = 50
        Me.PageMeasures.ImageIndex = 46
        Me.PageSets.ImageIndex = 92

    End Sub

    ''' <summary>
    ''' Clears all entries from the trees
    ''' </summary>
    Friend Sub ClearAll()
        ' Only detaches the controls from the pages. The cached sources stay in their collections,
        ' so IntializeDataExplorer can put them back for the same cube.
        Me.PageDimensions.Controls.Clear()
        Me.PageMeasures.Controls.Clear()
        Me.PageSets.Controls.Clear()
    End Sub

#End Region

    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Return mvarCaller
        End Get
    End Property

    Public ReadOnly Property PivotTable() As PivotTable
        Get
            ' Prefers the form the explorer currently sits on, finding the interface by name on
            ' the form's type and using the form only if it implements it. When there is no form
            ' or the form lacks the interface, the Caller is used, and CType raises an exception
            ' if it does not implement IPivotTableEvents either.
            Dim myForm As System.Windows.Forms.Form = Me.FindForm()
            If Not myForm Is Nothing Then
                Dim myType As Type = myForm.GetType().GetInterface(GetType(IPivotTableEvents).Name)
                If Not myType Is Nothing AndAlso myType.IsInterface Then
                    Return CType(myForm, IPivotTableEvents).PivotTable
                End If
            End If
            Return CType(Me.Caller, IPivotTableEvents).PivotTable
        End Get
    End Property

    Public ReadOnly Property CurrentDocument() As IBaseDocument
        Get
            ' Same lookup order as PivotTable, checked against ICurrentObjects.
            Dim myForm As System.Windows.Forms.Form = Me.FindForm()
            If Not myForm Is Nothing Then
                Dim myType As Type = myForm.GetType().GetInterface(GetType(ICurrentObjects).Name)
                If Not myType Is Nothing AndAlso myType.IsInterface Then
                    Return CType(myForm, ICurrentObjects).CurrentDocument
                End If
            End If
            Return CType(Me.Caller, ICurrentObjects).CurrentDocument
        End Get
    End Property

    Public ReadOnly Property StatusBar() As IStatusBar
        Get
            ' Same lookup order, but here the form or the Caller is itself the status bar.
            Dim myForm As System.Windows.Forms.Form = Me.FindForm()
            If Not myForm Is Nothing Then
                Dim myType As Type = myForm.GetType().GetInterface(GetType(IStatusBar).Name)
                If Not myType Is Nothing AndAlso myType.IsInterface Then
                    Return CType(myForm, IStatusBar)
                End If
            End If
            Return CType(Me.Caller, IStatusBar)
        End Get
    End Property

    Public ReadOnly Property DimensionSources() As CubeObjectsSources
        Get
            ' Created on first read, so this property never returns Nothing, although the field
            ' may still be Nothing until then.
            If mvarDimensionSources Is Nothing Then
                mvarDimensionSources = New CubeObjectsSources
            End If
            Return mvarDimensionSources
        End Get
    End Property

    Public ReadOnly Property MeasureSources() As CubeObjectsSources
        Get
            If mvarMeasureSources Is Nothing Then
                mvarMeasureSources = New CubeObjectsSources
            End If
            Return mvarMeasureSources
        End Get
    End Property
    Public ReadOnly Property NamedSetSources() As CubeObjectsSources
        Get
            If mvarNamedSetSources Is Nothing Then
                mvarNamedSetSources = New CubeObjectsSources
            End If
            Return mvarNamedSetSources
        End Get
    End Property


    Friend Sub SetLocalization()
        Try
            ' An exception stops at the failing assignment, leaves the remaining titles as they
            ' were, and is not reported.
            Me.CaptionText = My.Resources.PowerPanels.ELEMENT_CUBE_OBJECTS
            Me.Text = My.Resources.PowerPanels.ELEMENT_CUBE_OBJECTS
            Me.PageDimensions.Title = My.Resources.PowerPanels.ELEMENT_DIMENSIONS
            Me.PageMeasures.Title = My.Resources.PowerPanels.ELEMENT_MEASURES
            Me.PageSets.Title = My.Resources.PowerPanels.ELEMENT_SETS
        Catch ex As Exception
        End Try
    End Sub


    Friend Sub InitialiseColorSchema()
        'Set the colors for the controls
        Me.TabControlDimensions.ColorSchema = CType(Me.Caller, IColorSchema).ColorSchema

        ' Reads the fields rather than the properties, so a cache that was never created is not
        ' allocated here. Every cached source is recoloured, including ones not currently on a
        ' page.
        If Not mvarDimensionSources Is Nothing AndAlso mvarDimensionSources.Count > 0 Then
            For Each myElement As CubeObjectsSource In mvarDimensionSources
                myElement.AdjustColorSchema()
            Next
        End If

        If Not mvarMeasureSources Is Nothing AndAlso mvarMeasureSources.Count > 0 Then
            For Each myElement As CubeObjectsSource In mvarMeasureSources
                myElement.AdjustColorSchema()
            Next
        End If

        If Not mvarNamedSetSources Is Nothing AndAlso mvarNamedSetSources.Count > 0 Then
            For Each myElement As CubeObjectsSource In mvarNamedSetSources
                myElement.AdjustColorSchema()
            Next
        End If
    End Sub

#Region " Data Methods "

    Protected Overridable Sub OnPivotMetaDataSource(ByRef MySender As CubeObjectsSource, ByVal MyProperty As CubeObjectsSourceEnum, ByRef MyData As Object)
        Dim myPivotTable As PivotTable
        ' The parameterless PrepareContextMenu runs for every event before the pivot table check,
        ' so it happens even when no pivot table is found.
        MySender.PrepareContextMenu()
        myPivotTable = Me.PivotTable()
        If myPivotTable Is Nothing Then
            Exit Sub
        End If
        Select Case MyProperty
            ' Adding to row, column or filter is passed straight to the pivot table with the same
            ' enum value and data.
            Case CubeObjectsSourceEnum.AddToRow, CubeObjectsSourceEnum.AddToColumn, CubeObjectsSourceEnum.AddToFilter
                myPivotTable.DoDimensionSourceRequest(MyProperty, MyData)
            Case CubeObjectsSourceEnum.BrowseKPIs
                Me.Caller.BrowseKPIs()
            Case CubeObjectsSourceEnum.ContextMenu
                ' The menu is rebuilt with the pivot table's parser builder. Multi-report filters
                ' are added only when the Add to filter item exists, is enabled, has at least one
                ' sub-item, and the current document's IsMultiPivotTablePresent returns True.
                MySender.PrepareContextMenu(myPivotTable.ParserBuilder, MyData)
                If MySender.MenuAddToFilter Is Nothing Then Exit Sub
                If Not MySender.MenuAddToFilter.Enabled Then Exit Sub
                If MySender.MenuAddToFilter.DropDownItems.Count <= 0 Then Exit Sub
                Dim myDocument As IBaseDocument
                myDocument = CurrentDocument()
                If myDocument Is Nothing Then Exit Sub
                If Not myDocument.IsMultiPivotTablePresent() Then Exit Sub
                MySender.PrepareMultiReportFilters()
            Case CubeObjectsSourceEnum.Populating
                ' Populating and Populated bracket a source's loading: the first shows progress
                ' text on the status bar, and the second calls it again with the ready text and
                ' False.
                Me.StatusBar.SetPanelProgress("Populating data...", True)
            Case CubeObjectsSourceEnum.Populated
                Me.StatusBar.SetPanelProgress(My.Resources.PowerPanels.ELEMENT_READY, False)
            Case CubeObjectsSourceEnum.AddToReportFilters
                If MyData Is Nothing Then Exit Sub
                Dim myAxisIndex As PivotAxisIndex
                ' The two branches differ only in the flag passed to AddReportFilters: True when
                ' GetPivotAxisIndex returns -1, False for any other index. Both stop without
                ' notice when the filters are Nothing or empty or there is no current document.
                myAxisIndex = myPivotTable.GetPivotAxisIndex(MyData)
                If myAxisIndex = -1 Then
                    Dim myParser As ParserObjects = myPivotTable.GetReportFilters2(MyData)
                    If myParser Is Nothing Then Exit Sub
                    If myParser.Count <= 0 Then Exit Sub
                    Dim myDocument As IBaseDocument
                    myDocument = CurrentDocument()
                    If myDocument Is Nothing Then Exit Sub
                    myDocument.AddReportFilters(myParser, True)
                Else
                    Dim myParser As ParserObjects = myPivotTable.GetReportFilters2(MyData)
                    If myParser Is Nothing Then Exit Sub
                    If myParser.Count <= 0 Then Exit Sub
                    Dim myDocument As IBaseDocument
                    myDocument = CurrentDocument()
                    If myDocument Is Nothing Then Exit Sub
                    myDocument.AddReportFilters(myParser, False)
                End If

        End Select
    End Sub

#End Region

#Region " Intialise "

    Friend Sub IntializeDataExplorer(ByVal MyPivotTable As PivotTable, Optional ByVal MyRefresh As Boolean = False)
        Dim myMeasureSource As CubeObjectsSource
        Dim myDimensionSource As CubeObjectsSource
        Dim myPropertySource As CubeObjectsSource
        Dim myCube As Cube

        ' Pages are emptied first so only the given cube's controls are shown. A Nothing pivot
        ' table or cube leaves all three pages empty and ItemsRequireInitialisation unchanged.
        Me.PageDimensions.Controls.Clear()
        Me.PageMeasures.Controls.Clear()
        Me.PageSets.Controls.Clear()

        If MyPivotTable Is Nothing Then
            Exit Sub
        End If
        If MyPivotTable.Cube Is Nothing Then
            Exit Sub
        End If
        ' Set only after the cube check passes, before any source is built or reused.
        Me.ItemsRequireInitialisation = False

        ' The cache is indexed by cube and yields Nothing when no source exists yet for it. For
        ' example, a first call for cube A creates and caches three sources, and a later call for
        ' A re-adds the same controls. A call for cube B creates a second set while A's stay
        ' cached.
        myDimensionSource = DimensionSources()(MyPivotTable.Cube)
        If myDimensionSource Is Nothing Then
            ' Do First time Initialization
            myCube = MyPivotTable.Cube
            myDimensionSource = New DimOlapReport(myCube, DimensionDisplayMode.Dimensions, DimensionDisplayDepth.LevelsAndMembers, DimensionUsage.Default)
            myDimensionSource.Dock = DockStyle.Fill
            If Not myDimensionSource Is Nothing Then
                'Add the Event Handlers with these sources
                AddHandler myDimensionSource.PropertyChanged, AddressOf OnPivotMetaDataSource
                AddHandler myDimensionSource.NodeMouseClick, AddressOf OnSourceNodeMouseClick
                myDimensionSource.ImageList = CType(Me.Caller, IImageList).ImageList16
                ' On its page first: the source shows the cube under the window's licence.
                Me.PageDimensions.Controls.Add(myDimensionSource)
                ' On refresh with at least one measure group, the state is initialised against the
                ' first group. Otherwise, and on every first build without refresh, the
                ' parameterless overload is used.
                If MyRefresh Then
                    If (Not MyPivotTable.MeasureGroups Is Nothing) AndAlso MyPivotTable.MeasureGroups.Count > 0 Then
                        myDimensionSource.InitialiseControlState(MyPivotTable.MeasureGroups(0))
                    Else
                        myDimensionSource.InitialiseControlState()
                    End If
                Else
                    myDimensionSource.InitialiseControlState()
                End If
                ' Cached only after the control is on its page and initialised, so a later lookup
                ' for this cube finds a ready control.
                DimensionSources.Add(myDimensionSource)
            End If
        Else
            ' A cached source is reinitialised only on refresh. Without refresh, the control
            ' returns to its page with its previous state.
            If MyRefresh Then
                If (Not MyPivotTable.MeasureGroups Is Nothing) AndAlso MyPivotTable.MeasureGroups.Count > 0 Then
                    myDimensionSource.InitialiseControlState(MyPivotTable.MeasureGroups(0))
                Else
                    myDimensionSource.InitialiseControlState()
                End If
            End If
            Me.PageDimensions.Controls.Add(myDimensionSource)
        End If

        ' Same create-or-reuse sequence as for dimensions, in Measures display mode and with the
        ' measures cache.
        myMeasureSource = MeasureSources()(MyPivotTable.Cube)
        If myMeasureSource Is Nothing Then
            myCube = MyPivotTable.Cube
            myMeasureSource = New DimOlapReport(myCube, DimensionDisplayMode.Measures, DimensionDisplayDepth.LevelsAndMembers, DimensionUsage.Default)
            myMeasureSource.Dock = DockStyle.Fill
            If Not myMeasureSource Is Nothing Then
                AddHandler myMeasureSource.PropertyChanged, AddressOf OnPivotMetaDataSource
                AddHandler myMeasureSource.NodeMouseClick, AddressOf OnSourceNodeMouseClick
                myMeasureSource.ImageList = CType(Me.Caller, IImageList).ImageList16
                ' On its page first: the source shows the cube under the window's licence.
                Me.PageMeasures.Controls.Add(myMeasureSource)
                If MyRefresh Then
                    If (Not MyPivotTable.MeasureGroups Is Nothing) AndAlso MyPivotTable.MeasureGroups.Count > 0 Then
                        myMeasureSource.InitialiseControlState(MyPivotTable.MeasureGroups(0))
                    Else
                        myMeasureSource.InitialiseControlState()
                    End If
                Else
                    myMeasureSource.InitialiseControlState()
                End If
                MeasureSources.Add(myMeasureSource)
            End If
        Else
            If MyRefresh Then
                If (Not MyPivotTable.MeasureGroups Is Nothing) AndAlso MyPivotTable.MeasureGroups.Count > 0 Then
                    myMeasureSource.InitialiseControlState(MyPivotTable.MeasureGroups(0))
                Else
                    myMeasureSource.InitialiseControlState()
                End If
            End If
            Me.PageMeasures.Controls.Add(myMeasureSource)
        End If

        ' Named sets use the same caching but are always initialised without a measure group. A
        ' cached named-set source is not reinitialised, even on refresh.
        myPropertySource = NamedSetSources()(MyPivotTable.Cube)
        If myPropertySource Is Nothing Then
            myCube = MyPivotTable.Cube
            myPropertySource = New DimOlapReport(myCube, DimensionDisplayMode.NamedSets, DimensionDisplayDepth.LevelsAndMembers, DimensionUsage.Default)
            myPropertySource.Dock = DockStyle.Fill
            If Not myPropertySource Is Nothing Then
                AddHandler myPropertySource.PropertyChanged, AddressOf OnPivotMetaDataSource
                AddHandler myPropertySource.NodeMouseClick, AddressOf OnSourceNodeMouseClick
                myPropertySource.ImageList = CType(Me.Caller, IImageList).ImageList16
                Me.PageSets.Controls.Add(myPropertySource)
                myPropertySource.InitialiseControlState()
                NamedSetSources.Add(myPropertySource)
            End If
        Else
            Me.PageSets.Controls.Add(myPropertySource)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' True until the explorer has been filled for the current document.
    ''' </summary>
    Friend Property ItemsRequireInitialisation As Boolean = True
End Class
