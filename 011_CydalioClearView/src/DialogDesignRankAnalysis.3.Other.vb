' DialogDesignRankAnalysis: its cube browsers and data lists, made on first read (OnPropertiesApplied in DialogDesignRankAnalysis.Gaps.vb places them); moved line for line from DialogDesignRankAnalysis.3.vb.

Imports Cydalio.OlapParser
Imports Cydalio.Win.Connection.Olap

Partial Public Class DialogDesignRankAnalysis

    ''' <summary>
    ''' The dimensions browser is built on first read, against whatever Me.Cube holds at that
    ''' moment, and is kept in mvarDimensionsSource. Later reads return that same instance while the
    ''' field stays set, so a cube assigned after the first read does not reach it. It shows
    ''' dimensions down to levels and members, and Dock Fill makes it fill the panel it is placed
    ''' in.
    ''' </summary>
    Public ReadOnly Property DimensionsSource() As DimOlapReport
        Get

            If Me.mvarDimensionsSource Is Nothing Then
                Me.mvarDimensionsSource = New DimOlapReport(Me.Cube, Cydalio.Win.OLAP.DimensionDisplayMode.Dimensions, Cydalio.Win.OLAP.DimensionDisplayDepth.LevelsAndMembers, Cydalio.Win.OLAP.DimensionUsage.Default)
                Me.mvarDimensionsSource.Dock = DockStyle.Fill
            End If

            Return Me.mvarDimensionsSource
        End Get
    End Property

    ''' <summary>
    ''' This follows the same lazy build as DimensionsSource, but in Measures display mode. It is
    ''' kept in its own field, so the measures browser and the dimensions browser are separate
    ''' controls.
    ''' </summary>
    Public ReadOnly Property MeasureSource() As DimOlapReport
        Get
            If Me.mvarMeasureSource Is Nothing Then
                Me.mvarMeasureSource = New DimOlapReport(Me.Cube, Cydalio.Win.OLAP.DimensionDisplayMode.Measures, Cydalio.Win.OLAP.DimensionDisplayDepth.LevelsAndMembers, Cydalio.Win.OLAP.DimensionUsage.Default)
                Me.mvarMeasureSource.Dock = DockStyle.Fill
            End If

            Return Me.mvarMeasureSource
        End Get
    End Property

    ''' <summary>
    ''' The named sets browser is built the same way in NamedSets mode, with the same
    ''' levels-and-members depth and default usage.
    ''' </summary>
    Public ReadOnly Property NamedSetSource() As DimOlapReport
        Get

            If Me.mvarNamedSetSource Is Nothing Then
                Me.mvarNamedSetSource = New DimOlapReport(Me.Cube, Cydalio.Win.OLAP.DimensionDisplayMode.NamedSets, Cydalio.Win.OLAP.DimensionDisplayDepth.LevelsAndMembers, Cydalio.Win.OLAP.DimensionUsage.Default)
                Me.mvarNamedSetSource.Dock = DockStyle.Fill
            End If

            Return Me.mvarNamedSetSource
        End Get
    End Property

    ''' <summary>
    ''' Each data list is created on first read with this dialog as its owner and a
    ''' DataRankAnalyisEnum value naming its role. The five list properties differ only in that
    ''' value and in their backing field, and each returns one cached instance while its field is
    ''' set.
    ''' </summary>
    Public ReadOnly Property RowData() As DataRankAnalysis
        Get
            If mvarRowData Is Nothing Then
                mvarRowData = New DataRankAnalysis(Me, DataRankAnalyisEnum.RowData)
            End If

            Return mvarRowData
        End Get
    End Property

    Public ReadOnly Property StartMemberData() As DataRankAnalysis
        Get
            If mvarStartMemberData Is Nothing Then
                mvarStartMemberData = New DataRankAnalysis(Me, DataRankAnalyisEnum.StartMemberData)
            End If

            Return mvarStartMemberData
        End Get
    End Property

    Public ReadOnly Property EndMemberData() As DataRankAnalysis
        Get
            If mvarEndMemberData Is Nothing Then
                mvarEndMemberData = New DataRankAnalysis(Me, DataRankAnalyisEnum.EndMemberData)
            End If

            Return mvarEndMemberData
        End Get
    End Property

    Public ReadOnly Property MeasureData() As DataRankAnalysis
        Get
            If mvarMeasureData Is Nothing Then
                mvarMeasureData = New DataRankAnalysis(Me, DataRankAnalyisEnum.MeasureData)
            End If

            Return mvarMeasureData
        End Get
    End Property

    Public ReadOnly Property FilterData() As DataRankAnalysis
        Get
            If mvarFilterData Is Nothing Then
                mvarFilterData = New DataRankAnalysis(Me, DataRankAnalyisEnum.FilterData)
            End If

            Return mvarFilterData
        End Get
    End Property

End Class
