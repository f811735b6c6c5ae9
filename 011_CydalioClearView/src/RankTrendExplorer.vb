' Hosts two rank grids on one docking tab page, one on PageCurrent and one on PageStatistics. Each
' grid is built only when its property is first read, and it takes its colour schema from the
' caller at that moment. The colour schema is read from the caller and is not stored here. Setting
' it recolours the tab control and any grid that already exists. Execute queries both grids, the
' statistics grid first.
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source.SourceHelper
Imports Cydalio.Win.OLAP.Source
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions

Public Class RankTrendExplorer
  Inherits C1.Win.C1Command.C1DockingTabPage
  Implements Cydalio.Common.IColorSchema

  ''' <summary>
  ''' Assigned in the constructor, which supplies the tab images, and read by the ColorSchema
  ''' getter, so it must be set before a grid property is read.
  ''' </summary>
  Private mvarCaller As IPowerPanel
  Public ReadOnly Property Caller() As IPowerPanel
    Get
      Return mvarCaller
    End Get
  End Property

  Private WithEvents mvarRankCurrentGrid As Cydalio.Win.OLAP.PowerPanelsGrid
  Public ReadOnly Property RankCurrentGrid() As Cydalio.Win.OLAP.PowerPanelsGrid
    Get
      If mvarRankCurrentGrid Is Nothing Then
        ' A grid made here takes Me.ColorSchema, which is the caller's schema, not a value passed
        ' to the setter earlier.
        mvarRankCurrentGrid = Cydalio.Win.OLAP.AdomdPowerPanelsGrid.CreateInstance(PowerPanelsGridType.RankCurrent)
        mvarRankCurrentGrid.ColorSchema = Me.ColorSchema
        mvarRankCurrentGrid.Dock = DockStyle.Fill
        mvarRankCurrentGrid.BringToFront()
        mvarRankCurrentGrid.Parent = PageCurrent
        PageCurrent.Controls.Add(mvarRankCurrentGrid)
      End If
      Return mvarRankCurrentGrid
    End Get
  End Property
  Private WithEvents mvarRankStatisticsGrid As Cydalio.Win.OLAP.PowerPanelsGrid
  Public ReadOnly Property RankStatisticsGrid() As Cydalio.Win.OLAP.PowerPanelsGrid
    Get
      If mvarRankStatisticsGrid Is Nothing Then
        mvarRankStatisticsGrid = Cydalio.Win.OLAP.AdomdPowerPanelsGrid.CreateInstance(PowerPanelsGridType.RankStatistics)
        mvarRankStatisticsGrid.ColorSchema = Me.ColorSchema
        mvarRankStatisticsGrid.Dock = DockStyle.Fill
        mvarRankStatisticsGrid.BringToFront()
        mvarRankStatisticsGrid.Parent = PageStatistics
        PageStatistics.Controls.Add(mvarRankStatisticsGrid)
      End If
      Return mvarRankStatisticsGrid
    End Get
  End Property

  ''' <summary>
  ''' Because the setter stores nothing, reading this after a set returns the caller's value.
  ''' </summary>
  Public Property ColorSchema() As ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
    Get
      Return Me.Caller.ColorSchema
    End Get
    Set(ByVal MyValue As ColorSchemaEnum)
      Dim blnDoSomething As Boolean
      Me.TabMain.ColorSchema = MyValue
      blnDoSomething = mvarRankCurrentGrid IsNot Nothing
      ' The setter only recolours grids that already exist, so it does not force a grid to be
      ' created.
      If blnDoSomething Then _
        mvarRankCurrentGrid.Styles.EmptyArea.BackColor = Cydalio.Common.Constants.SkinColorConstants.TableEmptyAreaBackColor(MyValue)
      blnDoSomething = mvarRankStatisticsGrid IsNot Nothing
      If blnDoSomething Then _
        mvarRankStatisticsGrid.Styles.EmptyArea.BackColor = Cydalio.Common.Constants.SkinColorConstants.TableEmptyAreaBackColor(MyValue)
    End Set
  End Property

  Public Sub New(ByRef MyCaller As IPowerPanel)

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    mvarCaller = MyCaller
    Me.TabMain.ImageList = mvarCaller.ImageList32
    ' Opens the tab control on its first page.
    Me.TabMain.SelectedPageIndex = 0
  End Sub

  Friend Sub Execute()
    Dim blnDoSomething As Boolean

    ' Reading the property creates the grid if needed, so Execute builds both grids before it
    ' queries them.
    blnDoSomething = RankStatisticsGrid IsNot Nothing
    If blnDoSomething Then
      RankStatisticsGrid.ExecuteQuery()
    End If
    blnDoSomething = RankCurrentGrid IsNot Nothing
    If blnDoSomething Then
      RankCurrentGrid.ExecuteQuery()
    End If
  End Sub

End Class
