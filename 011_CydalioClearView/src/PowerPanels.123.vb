' Implements the IPowerPanel members of the ribbon form: it resolves the active document or sheet
' to a solution or a pivot graph, hands out query clients and image lists, decides whether Save
' and Save As apply, and prepares the side explorers. The document and graph getters read
' CurrentDocument or CurrentSheet on every call and return Nothing when nothing is active. The
' clients and image lists are built on first read and the same instance is returned afterwards.
' InitialiseExplorers either fills the cube objects explorer from the active pivot table or clears
' its pending flag, and then initialises the comment explorer when a document is open.
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.DBServer

Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerPanels
    Inherits C1RibbonForm
    Implements IPivotTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements ISQLTableEvents

#Region "Property"
#End Region


#Region "Property"
    Public ReadOnly Property CurrentSolution() As Solutions.Solution Implements IPowerPanel.CurrentSolution
        Get
            Dim objReportSheet As IBaseDocument = Me.CurrentDocument
            If Not objReportSheet Is Nothing Then
                ' CType throws an InvalidCastException, rather than returning Nothing, if the
                ' active document is some other IBaseDocument.
                Return (CType(objReportSheet, Solutions.Solution))
            End If
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property PivotQueryFunctionClient() As Connectors.Olap.PivotQueryFunctionClient Implements IPowerPanel.PivotQueryFunctionClient
        Get
            ' Built on first read, so every caller shares one client and any state it holds.
            If mvarPivotQueryFunctionClient Is Nothing Then
                mvarPivotQueryFunctionClient = New Connectors.Olap.PivotQueryFunctionClient
            End If
            Return mvarPivotQueryFunctionClient
        End Get
    End Property
    Public ReadOnly Property DAXFunctionsClient() As Connectors.Olap.DAXFunctionsClient Implements IPowerPanel.DAXFunctionsClient
        Get
            ' Same lazy pattern as the pivot client: one shared instance for the life of the form.
            If mvarDAXFunctionsClient Is Nothing Then
                mvarDAXFunctionsClient = New Connectors.Olap.DAXFunctionsClient
            End If
            Return mvarDAXFunctionsClient
        End Get
    End Property

#End Region
    Public ReadOnly Property PivotGraph() As PivotGraph Implements Cydalio.Win.OLAP.IPivotGraphEvents.PivotGraph
        Get
            ' Reads the current sheet on each call, so the graph follows whichever sheet is
            ' active.
            Dim objReportSheet As CVReportSheet = Me.CurrentSheet
            If Not objReportSheet Is Nothing Then
                Return objReportSheet.PivotGraph
            End If
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property PivotGraph3D() As PivotGraph3D Implements Cydalio.Win.OLAP.IPivotGraph3DEvents.PivotGraph3D
        Get
            Dim objReportSheet As CVReportSheet = Me.CurrentSheet
            If Not objReportSheet Is Nothing Then
                Return objReportSheet.PivotGraph3D
            Else : Return Nothing
            End If
        End Get
    End Property
    Public ReadOnly Property ImageList32() As ImageList Implements IPowerPanel.ImageList32
        Get
            ' Each image list is created once, with a colour depth chosen to match its size: 32
            ' pixels at 32-bit, 16 at 16-bit and 24 at 24-bit.
            If mvarImageList32 Is Nothing Then
                mvarImageList32 = New ImageList
                mvarImageList32.ColorDepth = ColorDepth.Depth32Bit
                mvarImageList32.ImageSize = New Size(32, 32)
                mvarImageList32.TransparentColor = Color.Transparent
            End If
            Return mvarImageList32
        End Get
    End Property
    Public ReadOnly Property ImageList16() As ImageList Implements IPowerPanel.ImageList16
        Get
            If mvarImageList16 Is Nothing Then
                mvarImageList16 = New ImageList
                mvarImageList16.ColorDepth = ColorDepth.Depth16Bit
                mvarImageList16.ImageSize = New Size(16, 16)
                mvarImageList16.TransparentColor = Color.Transparent
            End If
            Return mvarImageList16
        End Get
    End Property
    Public ReadOnly Property ImageList24() As ImageList Implements IPowerPanel.ImageList24
        Get
            If mvarImageList24 Is Nothing Then
                mvarImageList24 = New ImageList
                mvarImageList24.ColorDepth = ColorDepth.Depth24Bit
                mvarImageList24.ImageSize = New Size(24, 24)
                mvarImageList24.TransparentColor = Color.Transparent
            End If
            Return mvarImageList24
        End Get
    End Property

    ''' <summary>
    ''' Save is offered only for an active document with unsaved changes. It returns False both when
    ''' no document is open and when the document is already saved.
    ''' </summary>
    Private Function IsSaveEnabled() As Boolean
        Dim objBaseDocument As IBaseDocument = Me.CurrentDocument
        If Not objBaseDocument Is Nothing Then
            If objBaseDocument.IsSaved = True Then
                Return False
            Else : Return True
            End If
        End If
        Return False
    End Function
    Private Function IsSaveAsEnabled() As Boolean
        ' Save As is available whenever there is an active document, saved or not.
        Return Not Me.CurrentDocument Is Nothing
    End Function
#Region "Subs & Functions"
    Public Sub InitialiseExplorers() Implements IPowerPanel.InitialiseExplorers
        Dim objReportSheet As IBaseDocument
        Dim objSmartPanel As SmartPanel

        ' The cube explorer is filled only when the solution has a data source and the explorer is
        ' flagged. Every other path clears the flag, so later calls skip the work.
        If Me.Solution.HasDataSource AndAlso Me.CubeObjectsExplorer.ItemsRequireInitialisation Then
            objSmartPanel = Me.CurrentPanel
            If Not objSmartPanel Is Nothing AndAlso objSmartPanel.Controls.Count > 0 Then
                ' Select Case True runs the first case whose expression is True. Here that means
                ' the branch for an existing pivot table, otherwise Case Else.
                Select Case True
                    Case Not Me.PivotTable Is Nothing
                        If Me.PivotTable.QueryUsageMode = Solutions.QueryUsageMode.Pivot Then
                            If Me.CubeObjectsExplorer.ItemsRequireInitialisation Then
                                ' Only a pivot table in Pivot usage mode fills the explorer from
                                ' its cube.
                                Me.CubeObjectsExplorer.IntializeDataExplorer(Me.PivotTable, False)
                            End If
                        Else
                            If Me.CubeObjectsExplorer.ItemsRequireInitialisation Then
                                ' In any other query mode the flag is cleared without filling the
                                ' explorer.
                                Me.CubeObjectsExplorer.ItemsRequireInitialisation = False
                            End If
                        End If
                    Case Else
                        If Me.CubeObjectsExplorer.ItemsRequireInitialisation Then
                            Me.CubeObjectsExplorer.ItemsRequireInitialisation = False
                        End If
                End Select
            Else
                ' With no panel, or an empty one, the flag is cleared and the right docking tab is
                ' refreshed.
                If Me.CubeObjectsExplorer.ItemsRequireInitialisation Then
                    Me.CubeObjectsExplorer.ItemsRequireInitialisation = False
                    Me.RefreshExplorers(Me.DockingTabRight)
                End If
            End If
        Else
            ' Example: if there is no data source and the flag is True, the flag becomes False and
            ' RefreshExplorers runs once. A second call finds the flag False and leaves the cube
            ' explorer alone.
            If Me.CubeObjectsExplorer.ItemsRequireInitialisation Then
                Me.CubeObjectsExplorer.ItemsRequireInitialisation = False
                Me.RefreshExplorers(Me.DockingTabRight)
            End If
        End If

        ' The comment explorer is handled separately from the cube explorer outcome, but only when
        ' a document is open.
        objReportSheet = Me.CurrentDocument
        If Not objReportSheet Is Nothing Then
            If Not Me.CommentExplorer Is Nothing Then
                If Me.CommentExplorer.ItemsRequireInitialisation Then
                    Me.CommentExplorer.InitialiseControlState(False)
                End If
            End If
        End If
    End Sub

#End Region
End Class
