' Gives the ADOMD pivot table a read-write RSData property that stores its value in the mvarRSData
' field.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits PivotTable


#Region "Extensions For MDX-Query Converting"

#Region "Converting pivot table to filter"



#End Region

#End Region

    ''' <summary>
    ''' The setter does no validation or notification, and the getter returns whatever was last
    ''' assigned.
    ''' </summary>
    Public Property RSData As Cydalio.BIAnalysis.RankStability.RSData
        Get
            Return mvarRSData
        End Get
        Set(value As Cydalio.BIAnalysis.RankStability.RSData)
            mvarRSData = value
        End Set
    End Property
End Class
