''' <summary>
''' Holds OLAP hierarchy and level metadata as plain objects. A hierarchy stores its own name and
''' its dimension's name, either passed in as strings or read from a Connectors.Olap.Hierarchy, and
''' creates its PivotStaticLevels collection the first time that collection is read.
''' PivotStaticHierarchies is a list that matches hierarchies by unique name without regard to case,
''' and its own Add refuses a second hierarchy with the same unique name. PivotStaticLevel stores a
''' level's name, unique name and depth, plus a reference to the hierarchy that owns it.
''' </summary>
Public Class PivotStaticHierarchy
    Private mvarName As String               'local copy
    Private mvarUniqueName As String               'local copy
    Private mvarDimensionName As String               'local copy
    Private mvarDimensionUniqueName As String               'local copy
    Private mvarIsMeasureHeirarchy As Boolean               'local copy
    Private mvarPivotStaticLevels As PivotStaticLevels    'local copy
    Public Sub New(MyName As String, MyUniqueName As String, MyDimensionName As String, MyDimensionUniqueName As String)
        MyBase.New()
        mvarName = MyName
        mvarUniqueName = MyUniqueName
        mvarDimensionName = MyDimensionName
        mvarDimensionUniqueName = MyDimensionUniqueName
    End Sub
    ''' <summary>
    ''' Reads MyHierarchy.Dimension directly, so a hierarchy without a dimension throws here. No
    ''' levels are read from the source, so PivotStaticLevels starts empty.
    ''' </summary>
    Public Sub New(ByVal MyHierarchy As Connectors.Olap.Hierarchy)
        MyBase.New()
        mvarName = MyHierarchy.Name
        mvarUniqueName = MyHierarchy.UniqueName
        mvarDimensionName = MyHierarchy.Dimension.Name
        mvarDimensionUniqueName = MyHierarchy.Dimension.UniqueName
    End Sub

    Public ReadOnly Property Name() As String
        Get
            ' A null field is replaced by String.Empty and written back, so reading the property
            ' changes the field and later reads skip this step.
            If String.IsNullOrEmpty(mvarName) = True Then
                mvarName = String.Empty
            End If
            Name = mvarName
        End Get
    End Property

    Public ReadOnly Property UniqueName() As String
        Get
            If String.IsNullOrEmpty(mvarUniqueName) = True Then
                mvarUniqueName = String.Empty
            End If
            UniqueName = mvarUniqueName
        End Get
    End Property

    Public ReadOnly Property DimensionName() As String
        Get
            If String.IsNullOrEmpty(mvarDimensionName) = True Then
                mvarDimensionName = String.Empty
            End If
            DimensionName = mvarDimensionName
        End Get
    End Property

    Public ReadOnly Property DimensionUniqueName() As String
        Get
            If String.IsNullOrEmpty(mvarDimensionUniqueName) = True Then
                mvarDimensionUniqueName = String.Empty
            End If
            DimensionUniqueName = mvarDimensionUniqueName
        End Get
    End Property

    ''' <summary>
    ''' The collection is created on the first read and the same instance is returned afterwards, so
    ''' levels added through one read are seen by every later read.
    ''' </summary>
    Public ReadOnly Property PivotStaticLevels() As PivotStaticLevels
        Get
            If mvarPivotStaticLevels Is Nothing = True Then
                mvarPivotStaticLevels = New PivotStaticLevels
            End If
            PivotStaticLevels = mvarPivotStaticLevels
        End Get
    End Property

End Class

Public Class PivotStaticHierarchies
    Inherits List(Of PivotStaticHierarchy)

    <Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' A hierarchy whose unique name is already present, ignoring case, is not added again. The
    ''' index then returned is that of the hierarchy holding the name. Callers reaching the base
    ''' List.Add, Insert or AddRange skip this check.
    ''' </summary>
    Public Function Add(ByVal MyCategory As PivotStaticHierarchy) As Integer
        ' Example: the list holds "[Date].[Year]" at index 0. Adding a new hierarchy named
        ' "[date].[year]" returns 0 and leaves Count unchanged.
        If Me.CheckingExistingItem(MyCategory.UniqueName) = False Then
            ' Inserting at Count appends to the end, so Count - 1 afterwards is the new item's
            ' index.
            Me.Insert(Me.Count, MyCategory)
            Add = Me.Count - 1
        Else
            ' Item returns the first hierarchy whose name matches, and IndexOf then finds that
            ' object by reference. Duplicates placed through the base methods therefore yield the
            ' earliest index.
            Add = IndexOf(Item(MyCategory.UniqueName))
        End If
    End Function

    ''' <summary>
    ''' Scans the whole list in order. Both sides are upper-cased, so a null MyKey throws, while
    ''' item names are never null because the UniqueName getter turns null into an empty string.
    ''' </summary>
    Public Overridable Function CheckingExistingItem(ByVal MyKey As String) As Boolean
        If Me.Count <= 0 Then Return False
        Dim iObj As PivotStaticHierarchy
        For Each iObj In Me
            If iObj.UniqueName.ToUpper.Equals(MyKey.ToUpper) = True Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Overloads adds this string key beside the integer indexer inherited from List, and both
    ''' remain usable.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(Mykey As String) As PivotStaticHierarchy
        Get
            If Me.Count <= 0 Then Return Nothing
            Dim iObj As PivotStaticHierarchy
            For Each iObj In Me
                If iObj.UniqueName.ToUpper.Equals(Mykey.ToUpper) = True Then
                    Return iObj
                End If
            Next
            ' A missing name gives Nothing rather than an exception, so callers must test the
            ' result.
            Return Nothing
        End Get
    End Property
End Class

Public Class PivotStaticLevel
    Private mvarPivotStaticHierarchy As PivotStaticHierarchy
    Private mvarName As String               'local copy
    Private mvarUniqueName As String               'local copy
    Private mvarDepth As Integer               'local copy

    Public Sub New(ByVal MyPivotStaticHierarchy As PivotStaticHierarchy,
                   ByVal MyName As String, ByVal MyUniqueName As String, ByVal MyDimensionName As String, MyDepth As Integer)
        MyBase.New()
        mvarName = MyName
        mvarUniqueName = MyUniqueName
        mvarDepth = MyDepth
        mvarPivotStaticHierarchy = MyPivotStaticHierarchy
    End Sub

    ''' <summary>
    ''' Depth is taken from the source level. The hierarchy argument is stored as a reference, so
    ''' the level shares that instance with its owner.
    ''' </summary>
    Public Sub New(ByVal MyPivotStaticHierarchy As PivotStaticHierarchy, ByVal MyLevel As Connectors.Olap.Level)
        MyBase.New()
        mvarName = MyLevel.Name
        mvarUniqueName = MyLevel.UniqueName
        mvarDepth = MyLevel.Depth
        mvarPivotStaticHierarchy = MyPivotStaticHierarchy
    End Sub
    Public ReadOnly Property Name() As String
        Get
            If String.IsNullOrEmpty(mvarName) = True Then
                mvarName = String.Empty
            End If
            Name = mvarName
        End Get
    End Property
    Public ReadOnly Property UniqueName() As String
        Get
            If String.IsNullOrEmpty(mvarUniqueName) = True Then
                mvarUniqueName = String.Empty
            End If
            UniqueName = mvarUniqueName
        End Get
    End Property
    Public ReadOnly Property Depth() As Integer
        Get
            Depth = mvarDepth
        End Get
    End Property
    ''' <summary>
    ''' Returns the hierarchy given to the constructor, which is Nothing if Nothing was passed.
    ''' </summary>
    Public ReadOnly Property PivotStaticHierarchy() As PivotStaticHierarchy
        Get
            PivotStaticHierarchy = mvarPivotStaticHierarchy
        End Get
    End Property

End Class
