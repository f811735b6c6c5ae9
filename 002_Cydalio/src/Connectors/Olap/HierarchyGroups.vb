' HierarchyGroups is a list of HierarchyGroup objects that treats names case-insensitively. Both
' Add overloads append a group and return its index. When a group with the same name is already
' present, they return the index of that group instead. CheckingExistingItem and the string Item
' property use the same upper-cased comparison. Each collection receives its ObjectID once, at
' construction. The tooltips stay empty because SetToolTip does nothing.
Imports Cydalio.Common.Strings

Namespace Connectors.Olap
    Public Class HierarchyGroups
        Inherits System.Collections.Generic.List(Of HierarchyGroup)
        Implements IBaseCollection

#Region "Member Variables"
        Protected mvarObjectID As String
        Protected mvarShortTooltip As String
#End Region


        Public Sub New()
            MyBase.New()

            ' The ID is generated once per collection, and ObjectID returns this same value for
            ' the collection's whole life.
            mvarObjectID = GuidHelper.GetGUID(False, True)

            mvarShortTooltip = String.Empty
        End Sub

        Public ReadOnly Property ObjectID() As String Implements IBaseCollection.ObjectID
            Get
                Return Me.mvarObjectID
            End Get
        End Property

        Public ReadOnly Property ObjectType() As ObjectTypeEnum Implements IBaseCollection.ObjectType
            Get
                Return ObjectTypeEnum.BaseCollection
            End Get
        End Property

        Public ReadOnly Property LongTooltip() As String Implements IBaseCollection.LongTooltip
            Get
                Return String.Empty
            End Get
        End Property

        Public ReadOnly Property ShortTooltip() As String Implements IBaseCollection.ShortTooltip
            Get
                Return Me.mvarShortTooltip
            End Get
        End Property

        ''' <summary>
        ''' This returns at once, so ShortTooltip remains the empty string set in the constructor.
        ''' </summary>
        Public Sub SetToolTip() Implements IBaseCollection.SetToolTip
            Return
        End Sub

        ''' <summary>
        ''' The group is appended unless one with the same name, ignoring case, is already present.
        ''' In that case nothing is added and the list index of the existing group is returned.
        ''' </summary>
        Overloads Function Add(ByVal MyCategory As HierarchyGroup) As Integer
            ' Checking Duplicate
            If Not CheckingExistingItem(MyCategory.Name) Then
                ' Inserting at Count appends to the end, so Count - 1 below is the index of the
                ' new group.
                Insert(Me.Count, MyCategory)
            Else
                ' For example, with "Time" and "Geo" already in the list, adding "GEO" adds
                ' nothing and returns 1.
                Return IndexOf(Me.Item(MyCategory.Name))
            End If

            Return (Me.Count - 1)
        End Function

        Overloads Function Add(ByVal MyCategory As HierarchyGroup, ByVal MyCheck As Boolean) As Integer
            ' Checking Duplicate
            Dim mustCreate As Boolean

            If MyCheck Then
                mustCreate = Not CheckingExistingItem(MyCategory.Name)

                If mustCreate Then
                    Insert(Me.Count, MyCategory)
                Else
                    Return IndexOf(Me.Item(MyCategory.Name))
                End If
            Else
                ' When MyCheck is False, no check is made, so groups with the same name can be
                ' added; the string Item property then returns only the first of them.
                Insert(Me.Count, MyCategory)
            End If

            Return (Me.Count - 1)
        End Function

        Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
            If (Me.Count <= 0) Then Return False

            For Each ent As HierarchyGroup In Me
                ' Names match after both are upper-cased with ToUpper, which uses the current
                ' culture's casing rules.
                If ent.Name.ToUpper.Equals(Key.ToUpper) Then
                    Return True
                End If
            Next

            Return False
        End Function

        ''' <summary>
        ''' This returns the first group whose name matches ignoring case, or Nothing when the list
        ''' is empty or nothing matches. The Add overloads use it to find the index of an existing
        ''' group.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As HierarchyGroup
            Get
                If (Me.Count <= 0) Then Return Nothing

                For Each ent As HierarchyGroup In Me
                    If ent.Name.ToUpper.Equals(Mykey.ToUpper) Then
                        Return ent
                    End If
                Next

                Return Nothing
            End Get
        End Property

    End Class
End Namespace
