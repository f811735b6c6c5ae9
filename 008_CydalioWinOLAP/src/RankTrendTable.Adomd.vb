' Builds the ADOMD variant of a rank trend table through two shared factories, because both
' constructors are private. One factory wraps existing RSData with a data source and accepts it
' only for the brand or attribute individual rank period trend modes. The other reads a
' RankQuadrantQuery and always uses the brand mode. Either factory returns Nothing rather than an
' instance without usable data or mode. Cancellation is passed on to the held MDX result object
' when one is set.
Imports Microsoft.AnalysisServices.AdomdClient

Imports Cydalio.Connectors.Olap

Imports Cydalio.BIAnalysis.RankStability

Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Partial Public Class AdomdRankTrendTable
    Inherits RankTrendTable

#Region "Declarations"

    ''' <summary>
    ''' Declared WithEvents so handlers can attach to its events; CancelQuery forwards to it only
    ''' when it is set.
    ''' </summary>
    Private WithEvents mvarAdomdMDXResult As Cydalio.Connectors.Olap.AdomdMDXResult

    Private mvarCellSet As CellSet
#End Region
#Region "Constructors"
    ''' <summary>
    ''' Takes the source and RSData as given, with no query reading; the factory sets the usage mode
    ''' afterwards.
    ''' </summary>
    Private Sub New(ByVal MyDataSource As Cydalio.Solutions.DataSource, ByVal MyRSData As RSData)
        mvarDataSource = MyDataSource : mvarRSData = MyRSData
    End Sub

    Private Sub New(ByVal MyQuery As Cydalio.Solutions.RankQuadrantQuery)
        Me.mvarDataSource = MyQuery.DataSource
        Dim Cancelled As Boolean = Me.ParseQuery(MyQuery)
    End Sub


    Public Shared Function CreateInstance(ByVal MyDataSource As Cydalio.Solutions.DataSource, ByVal MyRSData As RSData, ByVal MyQueryUsageType As Cydalio.Solutions.QueryUsageMode) As RankTrendTable
        Dim rtnValue As RankTrendTable
        Dim mvarRankTrendTable As AdomdRankTrendTable

        If MyRSData Is Nothing Then
            rtnValue = Nothing
        Else
            mvarRankTrendTable = New AdomdRankTrendTable(MyDataSource, MyRSData)
            ' Any mode other than these two yields Nothing, and the instance built above is
            ' dropped.
            Select Case MyQueryUsageType
                Case Solutions.QueryUsageMode.IndividualRankPeriodTrendOfIndividualPerformanceOfBrand
                    mvarRankTrendTable.QueryUsageMode = Solutions.QueryUsageMode.IndividualRankPeriodTrendOfIndividualPerformanceOfBrand
                    rtnValue = mvarRankTrendTable
                Case Solutions.QueryUsageMode.IndividualRankPeriodTrendOfIndividualPerformanceOfAttribute
                    mvarRankTrendTable.QueryUsageMode = Solutions.QueryUsageMode.IndividualRankPeriodTrendOfIndividualPerformanceOfAttribute
                    rtnValue = mvarRankTrendTable
                Case Else
                    rtnValue = Nothing
            End Select
        End If

        Return rtnValue
    End Function

    Public Shared Function CreateInstance(ByVal MyQuery As Cydalio.Solutions.RankQuadrantQuery) As RankTrendTable
        Dim rtnValue As RankTrendTable
        Dim mvarRankTrendTable As AdomdRankTrendTable
        Dim hasData As Boolean

        mvarRankTrendTable = New AdomdRankTrendTable(MyQuery)
        ' The query path fixes the brand mode regardless of what the query holds.
        mvarRankTrendTable.QueryUsageMode = Solutions.QueryUsageMode.IndividualRankPeriodTrendOfIndividualPerformanceOfBrand

        ' Nothing is returned when reading the query left RSData unset.
        hasData = Not mvarRankTrendTable.RSData Is Nothing
        If hasData Then
            rtnValue = mvarRankTrendTable
        Else
            rtnValue = Nothing
        End If

        Return rtnValue
    End Function




#End Region
#Region "Methods"
    Public Overrides Sub CancelQuery()
        ' Errors raised while cancelling are swallowed, so callers never see a failed cancel.
        Try
            If Not Me.mvarAdomdMDXResult Is Nothing Then
                Me.mvarAdomdMDXResult.CancelQuery()
            End If

        Catch ex As Exception

        End Try
    End Sub

    Public Overrides Sub ChangeDataSource(ByVal MyDataSource As Cydalio.Solutions.DataSource)

    End Sub
#End Region
End Class
