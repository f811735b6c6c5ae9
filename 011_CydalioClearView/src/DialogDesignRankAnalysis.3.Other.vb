' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from DialogDesignRankAnalysis.3.vb.

Imports Cydalio.OlapParser
Imports Cydalio.Win.Connection.Olap

Partial Public Class DialogDesignRankAnalysis

    ''' <summary>
    ''' Built on first read and reused afterwards. It needs Cube, so it must not be read before the
    ''' constructor has set it.
    ''' </summary>
    Public ReadOnly Property DimensionsSource() As DimOlapReport
        Get

            If Me.PanelDimensions Is Nothing Then
                Me.PanelDimensions = New DimOlapReport(Me.Cube, Cydalio.Win.OLAP.DimensionDisplayMode.Smart, Cydalio.Win.OLAP.DimensionDisplayDepth.Three, Cydalio.Win.OLAP.DimensionUsage.None)
                Me.PanelDimensions.SelectedArea = Cydalio.Win.OLAP.DimensionAreaEnum.RowsAxis
                Me.PanelDimensions.ShowCube(Me.Cube)
                Me.PanelDimensions.Dock = DockStyle.Fill
            End If

            Return Me.PanelDimensions
        End Get
    End Property

    ''' <summary>
    ''' Same lazy pattern, but this panel lists only measures.
    ''' </summary>
    Public ReadOnly Property MeasureSource() As DimOlapReport
        Get
            If Me.PanelMeasures Is Nothing Then
                Me.PanelMeasures = New DimOlapReport(Me.Cube, Cydalio.Win.OLAP.DimensionDisplayMode.Measures, Cydalio.Win.OLAP.DimensionDisplayDepth.Three, Cydalio.Win.OLAP.DimensionUsage.None)
                Me.PanelMeasures.SelectedArea = Cydalio.Win.OLAP.DimensionAreaEnum.RowsAxis
                Me.PanelMeasures.ShowCube(Me.Cube)
                Me.PanelMeasures.Dock = DockStyle.Fill
            End If

            Return Me.PanelMeasures
        End Get
    End Property

    ''' <summary>
    ''' Same lazy pattern, but this panel lists only named sets.
    ''' </summary>
    Public ReadOnly Property NamedSetSource() As DimOlapReport
        Get

            If Me.PanelNamedSets Is Nothing Then
                Me.PanelNamedSets = New DimOlapReport(Me.Cube, Cydalio.Win.OLAP.DimensionDisplayMode.NamedSet, Cydalio.Win.OLAP.DimensionDisplayDepth.Three, Cydalio.Win.OLAP.DimensionUsage.None)
                Me.PanelNamedSets.SelectedArea = Cydalio.Win.OLAP.DimensionAreaEnum.RowsAxis
                Me.PanelNamedSets.ShowCube(Me.Cube)
                Me.PanelNamedSets.Dock = DockStyle.Fill
            End If

            Return Me.PanelNamedSets
        End Get
    End Property

    ''' <summary>
    ''' Created once and kept. The dialog passes itself in, and the enum value picks which selection
    ''' this instance holds.
    ''' </summary>
    Public ReadOnly Property RowData() As DataRankAnalysis
        Get
            If mvarRowData Is Nothing Then
                mvarRowData = New DataRankAnalysis(Me, DataRankAnalyisEnum.RowData)
                mvarRowData.ShowCube(Me.Cube)
            End If

            Return mvarRowData
        End Get
    End Property

    ''' <summary>
    ''' Lazy like RowData; holds the start member selection.
    ''' </summary>
    Public ReadOnly Property StartMemberData() As DataRankAnalysis
        Get
            If mvarStartMemberData Is Nothing Then
                mvarStartMemberData = New DataRankAnalysis(Me, DataRankAnalyisEnum.StartMemberData)
                mvarStartMemberData.ShowCube(Me.Cube)
            End If

            Return mvarStartMemberData
        End Get
    End Property

    ''' <summary>
    ''' Lazy like RowData; holds the end member selection.
    ''' </summary>
    Public ReadOnly Property EndMemberData() As DataRankAnalysis
        Get
            If mvarEndMemberData Is Nothing Then
                mvarEndMemberData = New DataRankAnalysis(Me, DataRankAnalyisEnum.EndMemberData)
                mvarEndMemberData.ShowCube(Me.Cube)
            End If

            Return mvarEndMemberData
        End Get
    End Property

    Public ReadOnly Property MeasureData() As DataRankAnalysis
        Get
            If mvarMeasureData Is Nothing Then
                mvarMeasureData = New DataRankAnalysis(Me, DataRankAnalyisEnum.MeasureData)
                mvarMeasureData.ShowCube(Me.Cube)
            End If

            Return mvarMeasureData
        End Get
    End Property

    Public ReadOnly Property FilterData() As DataRankAnalysis
        Get
            If mvarFilterData Is Nothing Then
                mvarFilterData = New DataRankAnalysis(Me, DataRankAnalyisEnum.FilterData)
                mvarFilterData.ShowCube(Me.Cube)
            End If

            Return mvarFilterData
        End Get
    End Property

End Class
