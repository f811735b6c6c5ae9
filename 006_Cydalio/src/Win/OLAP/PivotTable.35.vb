' Keeps a list of OLAP hierarchies free of duplicates, where two hierarchies count as the same
' when their server network name, database name, cube name and unique name all match, ignoring
' case. Add uses the match check and the hierarchy-keyed indexer together, so callers get back the
' list position of either the new entry or the one already stored. The two cell-info classes are
' plain field holders for pivot cell data.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP

Partial Public MustInherit Class PivotTable
    Inherits C1FlexGrid

End Class

#Region "DBHierarchies"
Public Class DBHierarchies
    Inherits List(Of Hierarchy)

    ''' <summary>
    ''' When no match exists, the item goes at the end and its index is Count - 1, so with three
    ''' items the new index is 3. Otherwise the first stored match is looked up and its index is
    ''' returned, and nothing is added.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As Hierarchy) As Integer
        If CheckingExistingItem(MyCategory) = False Then
            Insert(Count, MyCategory)
            Return Count - 1
        Else
            Return IndexOf(Me(MyCategory))
        End If
    End Function
    ''' <summary>
    ''' The four names are compared in the order server, database, cube and unique name, upper-cased
    ''' before comparing. The loop returns True at the first full match; an empty list returns False
    ''' at once.
    ''' </summary>
    Public Overridable Function CheckingExistingItem(ByVal mySourceHierarchy As Hierarchy) As Boolean
        If Me.Count <= 0 Then Return False
        Dim MyTargetHierarchy As Hierarchy
        Dim Rslt As Boolean
        For Each MyTargetHierarchy In Me
            Rslt = mySourceHierarchy.Server.NetworkName.ToUpper.Equals(MyTargetHierarchy.Server.NetworkName.ToUpper)
            If Rslt = True Then
                Rslt = mySourceHierarchy.Database.Name.ToUpper.Equals(MyTargetHierarchy.Database.Name.ToUpper)
                If Rslt = True Then
                    Rslt = mySourceHierarchy.Cube.Name.ToUpper.Equals(MyTargetHierarchy.Cube.Name.ToUpper)
                    If Rslt = True Then
                        Rslt = MyTargetHierarchy.UniqueName.ToUpper.Equals(mySourceHierarchy.UniqueName.ToUpper)
                        If Rslt = True Then
                            Return True
                        End If
                    End If
                End If
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Uses the same four comparisons as CheckingExistingItem, returning the first stored match or
    ''' Nothing.
    ''' </summary>
    Default Overloads ReadOnly Property Item(ByVal mySourceHierarchy As Hierarchy) As Hierarchy
        Get
            Dim MyTargetHierarchy As Hierarchy
            If Me.Count <= 0 Then Return Nothing

            For Each MyTargetHierarchy In Me
                If mySourceHierarchy.Server.NetworkName.ToUpper.Equals(MyTargetHierarchy.Server.NetworkName.ToUpper) = True Then
                    If mySourceHierarchy.Database.Name.ToUpper.Equals(MyTargetHierarchy.Database.Name.ToUpper) = True Then
                        If mySourceHierarchy.Cube.Name.ToUpper.Equals(MyTargetHierarchy.Cube.Name.ToUpper) = True Then
                            If MyTargetHierarchy.UniqueName.ToUpper.Equals(mySourceHierarchy.UniqueName.ToUpper) = True Then
                                Return MyTargetHierarchy
                            End If
                        End If
                    End If
                End If
            Next
            Return Nothing
        End Get
    End Property

End Class

#End Region

#Region "Pivot Cell Info"

Public Class PivotCellInfo
    Public Cell As Object
    Public Members As Object
End Class

''' <summary>
''' Pairs the selection's row and column members with lists of PivotCellInfo for each axis.
''' </summary>
Public Class PivotSelectedCellInfo
    Public RowMembers As Object
    Public ColumnMembers As Object
    Public ColumnCells As List(Of PivotCellInfo)
    Public RowCells As List(Of PivotCellInfo)
End Class

#End Region

End Namespace
