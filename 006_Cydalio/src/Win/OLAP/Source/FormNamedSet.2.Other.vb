' Left out of the build: written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports Cydalio.Connectors

Namespace Win.OLAP.Source
Partial Public Class FormNamedSet

' Moved out of FormNamedSet.2.vb: the cube object panes MeasureSource/NamedSetSource/PivotFunctionSource, which nothing reads, written for another tree (CubeObjectsSource.SuperTooltip/LoadObjects, C1SuperTooltip1)

#Region "Grid Sources"
    ''' <summary>
    ''' Get a measure Source
    ''' </summary>
    ''' <value>A <see cref="CubeObjectsSource" /> listing the cube's measures</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property MeasureSource() As CubeObjectsSource
        Get
            ' Built once on first access. Later reads return the same instance, so changes to
            ' ColorSchema, Cube or ImageList16 made afterwards are not applied here.
            If mvarMeasureSource Is Nothing Then
                mvarMeasureSource = New CubeObjectsSource
                mvarMeasureSource.Dock = DockStyle.Fill
                mvarMeasureSource.DisplayMode = DimensionDisplayMode.Measures
                mvarMeasureSource.ImageList = ImageList16
                mvarMeasureSource.DimensionArea = DimensionAreaEnum.OlapEditor
                mvarMeasureSource.ColorSchema = ColorSchema
                mvarMeasureSource.Cube = Cube
                mvarMeasureSource.SuperTooltip = C1SuperTooltip1
                mvarMeasureSource.LoadObjects()
            End If
            Return mvarMeasureSource
        End Get
    End Property
    Public ReadOnly Property NamedSetSource() As CubeObjectsSource
        Get
            If mvarNamedSetSource Is Nothing Then
                mvarNamedSetSource = New CubeObjectsSource
                mvarNamedSetSource.Dock = DockStyle.Fill
                mvarNamedSetSource.DisplayMode = DimensionDisplayMode.NamedSets
                mvarNamedSetSource.ImageList = ImageList16
                mvarNamedSetSource.DimensionArea = DimensionAreaEnum.OlapEditor
                mvarNamedSetSource.ColorSchema = ColorSchema
                mvarNamedSetSource.Cube = Cube
                mvarNamedSetSource.SuperTooltip = C1SuperTooltip1
                mvarNamedSetSource.LoadObjects()
            End If
            Return mvarNamedSetSource
        End Get
    End Property

    Public ReadOnly Property PivotFunctionSource() As PivotFunctionSource
        Get
            If mvarPivotFunctionSource Is Nothing Then
                mvarPivotFunctionSource = New PivotFunctionSource(ImageList16, Cube)
                mvarPivotFunctionSource.ColorSchema = ColorSchema
                mvarPivotFunctionSource.LoadObjects()
            End If
            Return mvarPivotFunctionSource
        End Get
    End Property
#End Region
End Class
End Namespace
