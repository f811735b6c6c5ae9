' Every property below asks one generic lookup for its control type, and that lookup checks only a
' panel's first child control, so content at a later index is never found. The current panel is
' tried first, then each group of MainPanel in order, skipping groups with no panel list. No
' result is cached, so every read walks the panels again.
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

''' <summary>
''' The tables and graphs a report sheet shows, as the main window reads them to fill its menus
''' and status bar: each is the one in the sheet's current panel, else the first of its panels
''' that holds one, else Nothing.
''' </summary>
Partial Public MustInherit Class CVReportSheet

    ''' <summary>
    ''' TypeOf also accepts subclasses of T, so a control derived from the asked type is returned
    ''' too.
    ''' </summary>
    Private Function GetPanelControl(Of T As Class)() As T
        Dim MyPanel As SmartPanel = Me.CurrentPanel
        If MyPanel IsNot Nothing AndAlso MyPanel.Controls.Count > 0 AndAlso TypeOf MyPanel.Controls(0) Is T Then
            ' Converting through Object lets the cast to the type parameter compile for any class
            ' T.
            Return CType(CObj(MyPanel.Controls(0)), T)
        End If
        ' With no groups, Nothing is returned once the current panel has failed.
        If Me.MainPanel.SmartPanelGroups Is Nothing Then Return Nothing
        For Each MyViewer As SmartPanelViewer In Me.MainPanel.SmartPanelGroups
            If MyViewer.SmartPanels Is Nothing Then Continue For
            ' The current panel comes up again in this walk and simply fails the same test.
            For Each MyPanel In MyViewer.SmartPanels
                If MyPanel.Controls.Count > 0 AndAlso TypeOf MyPanel.Controls(0) Is T Then
                    Return CType(CObj(MyPanel.Controls(0)), T)
                End If
            Next
        Next
        Return Nothing
    End Function

    Public ReadOnly Property PivotTable() As PivotTable
        Get
            Return GetPanelControl(Of PivotTable)()
        End Get
    End Property

    Public ReadOnly Property PivotGraph() As PivotGraph
        Get
            Return GetPanelControl(Of PivotGraph)()
        End Get
    End Property

    Public ReadOnly Property PivotGraph3D() As PivotGraph3D
        Get
            Return GetPanelControl(Of PivotGraph3D)()
        End Get
    End Property

    Public ReadOnly Property RankTrendTable() As RankTrendTable
        Get
            Return GetPanelControl(Of RankTrendTable)()
        End Get
    End Property

    Public ReadOnly Property RankQuadrantGraph() As Cydalio.BIAnalysis.RankStability.RankQuadrantGraph
        Get
            Return GetPanelControl(Of Cydalio.BIAnalysis.RankStability.RankQuadrantGraph)()
        End Get
    End Property

    Public ReadOnly Property SegmentationControl() As Cydalio.BIAnalysis.Segmentation.SegmentationControl
        Get
            Return GetPanelControl(Of Cydalio.BIAnalysis.Segmentation.SegmentationControl)()
        End Get
    End Property

    Public ReadOnly Property DAXTable() As DAXTable
        Get
            Return GetPanelControl(Of DAXTable)()
        End Get
    End Property

    Public ReadOnly Property SQLTable() As SQLTable
        Get
            Return GetPanelControl(Of SQLTable)()
        End Get
    End Property

End Class
