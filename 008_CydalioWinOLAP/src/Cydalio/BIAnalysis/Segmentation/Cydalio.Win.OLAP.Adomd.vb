' Provides a segmentation control built on ADOMD whose instances come from two shared factories:
' one takes a data source and analysis data, the other a saved segmentation query. Both
' constructors call InitializeComponent first and then set the inherited data-source field. The
' first path then stores SAData, and the second loads the query.
Imports Cydalio.Win.OLAP
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Connectors.Olap
Imports System.ComponentModel
Imports Cydalio.Solutions
Imports Cydalio.BIAnalysis.Analyzer
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer
Namespace Global.Cydalio.BIAnalysis.Segmentation
    Partial Public Class AdomdSegmentationControl
        Inherits SegmentationControl

#Region " Private variable "
        Private mvarCellSet As CellSet
        ''' <summary>
        ''' Declared WithEvents so that methods with Handles clauses can respond to this result
        ''' object's events.
        ''' </summary>
        Private WithEvents mvarAdomdMDXResult As AdomdMDXResult
        Private mvarIsDisplayAvailable As Boolean
#End Region

#Region "Factory methods"

        ''' <summary>
        ''' Instances come only from the CreateInstance overloads.
        ''' </summary>
        Private Sub New(ByVal MyDataSource As Cydalio.Solutions.DataSource, ByVal MySAData As SAData)
            Call InitializeComponent()
            mvarDataSource = MyDataSource
            mvarSAData = MySAData
        End Sub


        Public Shared Function CreateInstance(ByVal MyDataSource As Cydalio.Solutions.DataSource, ByVal MySAData As SAData) As SegmentationControl
            Dim MyResult As AdomdSegmentationControl
            Dim MyNewSAData As SAData
            ' The control is given the object returned by Clone, not the caller's MySAData
            ' instance.
            MyNewSAData = MySAData.Clone(False)
            ' The snapshot is reassigned only when the source has one; otherwise the clone keeps
            ' its own value.
            If MySAData.SASnapshot IsNot Nothing Then
                MyNewSAData.SASnapshot = MySAData.SASnapshot
            End If
            MyResult = New AdomdSegmentationControl(MyDataSource, MyNewSAData)
            Return MyResult
        End Function


        Private Sub New(ByVal MyQuery As Cydalio.Solutions.SegmentationQuery)
            Call InitializeComponent()
            mvarDataSource = MyQuery.DataSource
            ' The data source is set before LoadSegmentationQuery runs. CreateInstance then judges
            ' whether loading succeeded by reading the SegmentationQuery property.
            Me.LoadSegmentationQuery(MyQuery)
        End Sub

        Public Shared Function CreateInstance(ByVal MyQuery As Cydalio.Solutions.SegmentationQuery) As SegmentationControl
            Dim MyResult As AdomdSegmentationControl

            MyResult = New AdomdSegmentationControl(MyQuery)
            ' Returns Nothing when loading the query left no SegmentationQuery, so callers must
            ' check the result.
            If MyResult.SegmentationQuery IsNot Nothing Then
                Return MyResult
            End If
            ' The rejected control is already built and initialized, and no reference to it leaves
            ' this method, so it is disposed here.
            MyResult.Dispose()
            Return Nothing
        End Function

#End Region

        Public Overrides ReadOnly Property SAData() As SAData
            Get
                ' For a control made from SAData, this returns the Clone result stored by the
                ' factory.
                Return Me.mvarSAData
            End Get
        End Property


    End Class
End Namespace
