Imports Cydalio.Connectors.Olap
Namespace Olap.Data
''' <summary>
''' Pivot Member,  Element of PivotCategory
''' </summary>
Public Class PivotMember
    Implements IPivotMember

    Private mvarLevel As Level
    Private mvarTableAxis As PivotAxisIndex
    Private mvarUniqueName As String
    Private mvarCaption As String
    Private mvarTag As Object
    Private mvarPivotMemberProperties As PivotMemberProperties
    Private mvarOccurences As Integer

    ''' <param name="MyUniqueName"> The unique name of the item </param>
    ''' <param name="MyCaption"> The item name that will shown in the structure </param>
    ''' <param name="MyPivotAxisIndex"> Member Axis </param>
    ''' <param name="MyLevel"> Member Level </param>
    Public Sub New(ByVal MyUniqueName As String, MyCaption As String, ByVal MyPivotAxisIndex As PivotAxisIndex, ByRef MyLevel As Level)
        ' Occurences starts at 0; PivotMembers.Add sets it to 1 when the member is first added.
        MyBase.New()
        mvarTag = Nothing
        mvarUniqueName = MyUniqueName
        mvarOccurences = 0

        ' Only the reference is stored. The level may be Nothing, and Hierarchy and LevelName both
        ' allow for that.
        mvarLevel = MyLevel
        mvarTableAxis = MyPivotAxisIndex
        mvarCaption = MyCaption
    End Sub

    ''' <summary>
    ''' Defines the axis index (Row/Column/Page)
    ''' </summary>
    Public Property Axis() As PivotAxisIndex Implements IPivotMember.Axis
        Get
            Return mvarTableAxis
        End Get
        Set(ByVal value As PivotAxisIndex)
            mvarTableAxis = value
        End Set
    End Property

    ''' <summary>
    ''' Hierarchy of the member
    ''' </summary>
    Public ReadOnly Property Hierarchy() As Hierarchy Implements IPivotMember.Hierarchy
        Get
            ' With no level there is no hierarchy, so this returns Nothing rather than throwing.
            If mvarLevel Is Nothing Then
                Return Nothing
            Else
                Return mvarLevel.Hierarchy
            End If
        End Get
    End Property

    ''' <summary>
    ''' Level of the PivotMember
    ''' </summary>
    Public ReadOnly Property Level() As Level Implements IPivotMember.Level
        Get
            Return mvarLevel
        End Get
    End Property

    ''' <summary>
    ''' Level Name of the PivotMember
    ''' </summary>
    Public ReadOnly Property LevelName() As String
        Get
            ' Returns an empty string, not Nothing, when no level is set, so callers can compare
            ' or concatenate without a null check.
            If Not mvarLevel Is Nothing Then
                Return mvarLevel.UniqueName
            Else
                Return String.Empty
            End If
        End Get
    End Property

    ''' <summary>
    ''' Unique Name of the PivotMember
    ''' </summary>
    Public Property UniqueName() As String Implements IPivotMember.UniqueName
        Get
            Return mvarUniqueName
        End Get
        Set(ByVal value As String)
            mvarUniqueName = value
        End Set
    End Property

    ''' <summary>
    ''' Name that will be shown in the crosstable
    ''' </summary>
    Public Property Caption() As String Implements IPivotMember.Caption
        Get
            Return mvarCaption
        End Get
        Set(ByVal value As String)
            mvarCaption = value
        End Set
    End Property

    ''' <summary>
    ''' an Object that can be used for user assignments
    ''' </summary>
    Public Property Tag() As Object Implements IPivotMember.Tag
        Get
            Return mvarTag
        End Get
        Set(ByVal value As Object)
            mvarTag = value
        End Set
    End Property

    ''' <summary>
    ''' A class for Members' Properties
    ''' Defining Properties for member should be set in a 
    ''' class inherit from PivotMemberProperties
    ''' </summary>
    Public ReadOnly Property PivotMemberProperties() As PivotMemberProperties Implements IPivotMember.PivotMemberProperties
        Get
            ' Created on first read, so this property never returns Nothing, and later reads
            ' return the same instance.
            If mvarPivotMemberProperties Is Nothing Then _
                mvarPivotMemberProperties = New PivotMemberProperties()
            Return mvarPivotMemberProperties
        End Get
    End Property

    ''' <summary>
    ''' The setter is Friend, so only code in this assembly, such as PivotMembers.Add, changes the
    ''' count.
    ''' </summary>
    Public Property Occurences() As Integer
        Get
            Return mvarOccurences
        End Get
        Friend Set(ByVal value As Integer)
            mvarOccurences = value
        End Set
    End Property

End Class
End Namespace
