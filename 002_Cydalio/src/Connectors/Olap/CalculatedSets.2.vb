' Holds the calculated sets that belong to one hierarchy, which is fixed at construction. Cube,
' Database and Server are all read through that hierarchy. Names are matched ignoring case, both
' when adding and when looking up by key. The single-argument Add never inserts a second set with
' a name already held, and the two-argument Add does the same only when its flag is True.
Imports Cydalio.Common.Strings

Namespace Connectors.Olap

	Public Class CalculatedSets
        Inherits List(Of CalculatedSet)
        Implements IBaseCollection

#Region "Properties"

        Private mvarObjectID As String

        Private mvarHierarchy As Hierarchy
        Public ReadOnly Property Hierarchy() As Hierarchy
            Get
                Return mvarHierarchy
            End Get
        End Property

        ''' <summary>
        ''' Cube, Database and Server read through the hierarchy given to the constructor, so they
        ''' throw a NullReferenceException if that hierarchy was Nothing.
        ''' </summary>
        Public ReadOnly Property Cube() As Cube
            Get
                Return Hierarchy.Cube
            End Get
        End Property

        Public ReadOnly Property Database() As Database
            Get
                Return Hierarchy.Database
            End Get
        End Property

        Public ReadOnly Property Server() As Server
            Get
                Return Hierarchy.Server
            End Get
        End Property

#End Region

#Region "Constructors/Destructors"

        Public Sub New(ByVal MyHierarchy As Hierarchy)
            MyBase.New()
            mvarHierarchy = MyHierarchy
            ' The identifier is made once here and has no setter, so it stays the same for the
            ' life of the collection.
            mvarObjectID = GuidHelper.GetGUID(False, True)
        End Sub

#End Region

#Region "Methods"

        Public ReadOnly Property ObjectID() As String Implements IBaseCollection.ObjectID
            Get
                Return mvarObjectID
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

        Private mvarShortTooltip As String = String.Empty
        Public ReadOnly Property ShortTooltip() As String Implements IBaseCollection.ShortTooltip
            Get
                Return mvarShortTooltip
            End Get
        End Property

        Public Sub SetToolTip() Implements IBaseCollection.SetToolTip

        End Sub

        ''' <summary>
        ''' Appends the set unless a set with the same name, ignoring case, is already held. In that
        ''' case nothing is inserted and the result is the position of the set whose name matched.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As CalculatedSet) As Integer
            If Not CheckingExistingItem(MyCategory.Name) Then
                Me.Insert(Me.Count, MyCategory)
                Return Me.Count - 1
            Else
                ' Item returns the first set in list order whose name matches, so after duplicates
                ' are added through the unchecked overload this gives the earliest one's index.
                Return Me.IndexOf(Me.Item(MyCategory.Name))
            End If
        End Function

        ''' <summary>
        ''' With MyCheck False, the set is appended even when its name is already held. With True,
        ''' it acts like the single-argument Add.
        ''' </summary>
        Public Overloads Function Add(ByVal MyCategory As CalculatedSet, ByVal MyCheck As Boolean) As Integer
            If MyCheck Then
                If CheckingExistingItem(MyCategory.Name) Then
                    Return Me.IndexOf(Me.Item(MyCategory.Name))
                End If
            End If
            Me.Insert(Me.Count, MyCategory)
            Return Me.Count - 1
        End Function

        ''' <summary>
        ''' Both names are upper-cased before comparing, so "Top10" matches "TOP10". A Nothing Key
        ''' throws, and overriding this changes what both Add overloads treat as a duplicate.
        ''' </summary>
        Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
            Dim vList = Me
            If vList.Count > 0 Then
                For Each vItem In vList
                    If vItem.Name.ToUpper.Equals(Key.ToUpper) Then Return True
                Next
            End If
            Return False
        End Function

        Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As CalculatedSet
            Get
                ' The result is Nothing when the list is empty or no name matches. Callers such as
                ' Add only index it after CheckingExistingItem has confirmed a match.
                Dim vList = Me
                If vList.Count > 0 Then
                    For Each vItem In vList
                        If vItem.Name.ToUpper.Equals(Mykey.ToUpper) Then
                            Return vItem
                        End If
                    Next
                End If
                Return Nothing
            End Get
        End Property
#End Region

    End Class

End Namespace
