''' <summary>
''' Holds the StartPageNode items of one StartPageLevel in a CollectionBase list, so every change
''' runs through the base class hooks. Add and Insert put a node in the list and, when the owning
''' level has a StartPage, give the node that StartPage. Each clear, insert and remove raises a
''' before event and an after event, carrying the index and node where there is one.
''' </summary>
Public Class StartPageNodes
    Inherits CollectionBase

    ''' <summary>
    ''' ControlPanel returns this only when no owning level is set.
    ''' </summary>
    Private mvarSuperTree As StartPage
    Private mvarSuperLevel As StartPageLevel


    Public Sub New(ByVal MySuperLevel As StartPageLevel)
        MyBase.New()
        mvarSuperLevel = MySuperLevel
    End Sub

    Public Event Cleared As NodeCollectionClear
    Public Event Clearing As NodeCollectionClear
    Public Event Inserting As NodeCollectionChange
    Public Event Inserted As NodeCollectionChange
    Public Event Removing As NodeCollectionChange
    Public Event Removed As NodeCollectionChange


    Public Function Add(ByVal MyNode As StartPageNode) As Integer

        ' Inserting at the current count appends, so with three nodes the new one goes to index 3
        ' and 4 - 1 = 3 is returned.
        Me.Insert(Me.List.Count, MyNode)

        Return Me.List.Count - 1

    End Function


    Public Sub Insert(ByVal Index As Integer, ByVal MyNode As StartPageNode)

        ' The Inserting and Inserted events fire inside this call, before the node's StartPage is
        ' assigned below.
        Me.List.Insert(Index, MyNode)

        If Not mvarSuperLevel.StartPage Is Nothing Then

            MyNode.StartPage = mvarSuperLevel.StartPage

        End If

    End Sub


    Default Public ReadOnly Property Item(ByVal Index As Integer) As StartPageNode
        Get
            Item = CType(Me.List(Index), StartPageNode)
        End Get
    End Property


    Public Sub Remove(ByVal MyNode As StartPageNode)
        ' CollectionBase raises Removing and Removed here and throws ArgumentException if the node
        ' is not in the list.
        Me.List.Remove(MyNode)
    End Sub

    Public Function Contains(ByVal MyNode As StartPageNode) As Boolean
        Contains = Me.List.Contains(MyNode)
    End Function

    Public Function IndexOf(ByVal MyNode As StartPageNode) As Integer
        IndexOf = Me.List.IndexOf(MyNode)
    End Function


    ''' <summary>
    ''' A Clear raises only Clearing and Cleared, not Removing or Removed for each node.
    ''' </summary>
    Protected Overrides Sub OnClear()
        RaiseEvent Clearing()
    End Sub

    Protected Overrides Sub OnClearComplete()
        RaiseEvent Cleared()
    End Sub

    Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
        RaiseEvent Inserting(index, CType(value, StartPageNode))
    End Sub

    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)
        RaiseEvent Inserted(index, CType(value, StartPageNode))
    End Sub

    Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
        RaiseEvent Removing(index, CType(value, StartPageNode))
    End Sub

    Protected Overrides Sub OnRemoveComplete(ByVal index As Integer, ByVal value As Object)
        RaiseEvent Removed(index, CType(value, StartPageNode))
    End Sub

    Public ReadOnly Property ControlPanel() As StartPage
        Get
            If Me.mvarSuperLevel Is Nothing Then Return Me.mvarSuperTree
            Return Me.mvarSuperLevel.StartPage
        End Get
    End Property

    Public ReadOnly Property ControlPanelLevel() As StartPageLevel
        Get
            Return Me.mvarSuperLevel
        End Get
    End Property
End Class
