' Keeps an ordered list of SolutionHierarchy items that can be added without name duplicates and
' looked up by name, where names match regardless of letter case. Both Add overloads append to the
' end and return an index, and the name lookup returns the first item whose name matches.
Imports Cydalio.Common
Imports Cydalio.OlapServer
Imports Cydalio.ReportingServices
Imports PowerPanels.Repositories

Public Class SolutionHierarchies
    Inherits List(Of SolutionHierarchy)

    Public Shadows Function Add(ByVal MyCategory As SolutionHierarchy) As Integer
        If Not Me.CheckingExistingItem(MyCategory.Name) Then
            ' Inserting at Count appends, so the new item's index is Count - 1 after the
            ' insertion.
            MyBase.Insert(Me.Count, MyCategory)
            Return Me.Count - 1
        Else
            ' A hierarchy whose name is already present is not inserted again; the index is that
            ' of the hierarchy holding the name.
            Return Me.IndexOf(Me.Item(MyCategory.Name))
        End If
    End Function

    ''' <summary>
    ''' When MyCheck is False the name check is skipped, so two items with the same name can be
    ''' held, and the name lookup then finds only the earlier one.
    ''' </summary>
    Public Shadows Function Add(ByVal MyCategory As SolutionHierarchy, ByVal MyCheck As Boolean) As Integer
        Dim blnCheck As Boolean
        blnCheck = MyCheck
        If blnCheck Then
            If Not Me.CheckingExistingItem(MyCategory.Name) Then
                MyBase.Insert(Me.Count, MyCategory)
                Return Me.Count - 1
            Else
                Return Me.IndexOf(Me.Item(MyCategory.Name))
            End If
        Else
            MyBase.Insert(Me.Count, MyCategory)
            Return Me.Count - 1
        End If
    End Function

    Public Overridable Overloads Function CheckingExistingItem(ByVal Key As String) As Boolean
        If Me.Count <= 0 Then Return False
        For Each FoundItem As SolutionHierarchy In Me
            ' Names are compared after ToUpper, so "Sales" and "SALES" count as the same name.
            If FoundItem.Name.ToUpper.Equals(Key.ToUpper) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Overloads keeps the inherited integer indexer, so Item(0) still gets by position while
    ''' Item("x") searches by name; it gives Nothing when nothing matches or the list is empty.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As SolutionHierarchy
        Get
            If Me.Count <= 0 Then Return Nothing
            For Each FoundItem As SolutionHierarchy In Me
                If FoundItem.Name.ToUpper.Equals(Mykey.ToUpper) Then Return FoundItem
            Next
            Return Nothing
        End Get
    End Property

End Class
