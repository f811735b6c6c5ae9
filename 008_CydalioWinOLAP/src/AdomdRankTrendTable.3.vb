' Extends RankTrendTable with a read/write property that stores and returns an AdomdMDXResult
' through the mvarAdomdMDXResult field.
Partial Public Class AdomdRankTrendTable
    Inherits RankTrendTable











#Region "Adomd Specific"


    Public Property AdomdMDXResult As Cydalio.Connectors.Olap.AdomdMDXResult
        Get
            Return Me.mvarAdomdMDXResult
        End Get
        Set(ByVal value As Cydalio.Connectors.Olap.AdomdMDXResult)

            ' Assigned without checks, so Nothing is accepted and returned by the getter.
            Me.mvarAdomdMDXResult = value

        End Set
    End Property








#End Region

#Region "RankTrendTable Members"



#End Region

End Class
