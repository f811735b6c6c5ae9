' Gives the pivot table a unique member name for a caption that is not yet in the cube's member
' collection, adding a trailing number when the plain name is already taken.
Imports Cydalio.Common
Imports Cydalio.Solutions

Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Imports Cydalio.Win.OLAP.Source

Partial Public Class AdomdPivotTable
    Inherits PivotTable




    Protected Function GetMemberUniqueName(ByVal MyDimension As String, ByVal MyCaption As String) As String
        Dim localIndex As Integer
        Dim localCaption As String
        Dim localParts(5) As String

        ' For example, dimension "[Product]" and caption "Bikes" give "[Product].[Bikes]". The
        ' caption is inserted as it is.
        localCaption = MyDimension & ".[" & MyCaption & "]"
        If Not Me.AdomdCube.Members.Contains(localCaption) Then Return localCaption

        'Check Count
        For localIndex = 1 To 100000
            localParts(0) = MyDimension
            localParts(1) = ".["
            localParts(2) = MyCaption
            localParts(3) = " "
            localParts(4) = localIndex.ToString
            localParts(5) = "]"

            ' If the plain name exists, the next tries are "[Product].[Bikes 1]", then
            ' "[Product].[Bikes 2]", and so on.
            localCaption = String.Concat(localParts)
            If Not Me.AdomdCube.Members.Contains(localCaption) Then Return localCaption
        Next

        ' Reached only when every suffix up to 100000 is already present, so this returns the name
        ' ending in " 100000".
        Return localCaption
    End Function

End Class
