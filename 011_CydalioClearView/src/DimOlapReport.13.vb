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


#End Region
   '------------------------------------------------------------------------------------------------------------------

End Class
