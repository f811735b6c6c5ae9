Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data


Partial Public Class DimOlapReport
   Inherits Cydalio.Win.OLAP.CubeObjectsSource

   '==========================================================================================================================

#Region "New"
   '------------------------------------------------------------------------------------------------------------------

   ''' <summary>
   ''' DimOlapReport: creates a DimOlapReport to display an OLAP Dimension within the Report Page
   ''' </summary>
   ''' <remarks></remarks>
   Friend Sub New(ByVal MyDimensionAreaEnum As Cydalio.Win.OLAP.DimensionAreaEnum)
       MyBase.New()
       InitializeComponent()
       ' The dimension area is stored after InitializeComponent and kept for the life of the
       ' report.
       Me.mvarDimensionArea = MyDimensionAreaEnum

   End Sub


   ''' <summary>
   ''' DimOlapReport: a report page tree over a cube, showing what the mode, depth and usage select
   ''' </summary>
   Friend Sub New(ByVal MyCube As Cube, ByVal MyDisplayMode As Cydalio.Win.OLAP.DimensionDisplayMode, ByVal MyDisplayDepth As Cydalio.Win.OLAP.DimensionDisplayDepth, ByVal MyUsage As Cydalio.Win.OLAP.DimensionUsage)
       Me.New(Cydalio.Win.OLAP.DimensionAreaEnum.OlapReport)
       Me.DisplayMode = MyDisplayMode
       Me.DisplayDepth = MyDisplayDepth
       Me.Usage = MyUsage
       Me.Cube = MyCube
   End Sub

#End Region
   '------------------------------------------------------------------------------------------------------------------

End Class
