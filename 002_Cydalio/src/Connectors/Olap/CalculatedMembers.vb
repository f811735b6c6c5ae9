' Holds the CalculatedMember objects for one Hierarchy, and reads Cube, Database and Server
' through that hierarchy. It exposes its identity and tooltip values through IBaseCollection. The
' one-argument Add first looks for a member with the same UniqueName, ignoring case. If it finds
' one, it returns that member's index instead of storing a second copy. The two-argument Add can
' skip this check. The string indexer uses the same case-insensitive match and returns Nothing
' when no member matches.
Namespace Connectors.Olap
Public Class CalculatedMembers
    Inherits Generic.List(Of CalculatedMember)
    Implements IBaseCollection


#Region " Constructors "


    Public Sub New(ByVal MyHierarchy As Hierarchy)

        ' The hierarchy is stored as given. Cube, Database and Server all dereference it, so a
        ' Nothing hierarchy makes those properties throw.
        mvarHierarchy = MyHierarchy

    End Sub


#End Region

#Region " Properties "


    Private mvarHierarchy As Hierarchy
    Public ReadOnly Property Hierarchy() As Hierarchy
        Get
            Hierarchy = mvarHierarchy
        End Get
    End Property

    Public ReadOnly Property Cube() As Cube
        Get
            Cube = mvarHierarchy.Cube
        End Get
    End Property

    Public ReadOnly Property Database() As Database
        Get
            Database = mvarHierarchy.Database
        End Get
    End Property

    Public ReadOnly Property Server() As Server
        Get
            Server = mvarHierarchy.Server
        End Get
    End Property

    ''' <summary>
    ''' Computed once per instance during construction, so ObjectID returns the same value for the
    ''' life of the collection.
    ''' </summary>
    Private mvarObjectID As String = CStr(Cydalio.Common.Strings.GuidHelper.GetGUID(False, True))

#End Region

#Region " CustomToolTips "

    Public ReadOnly Property ObjectID() As String Implements IBaseCollection.ObjectID
        Get
            ObjectID = mvarObjectID
        End Get
    End Property

    Public ReadOnly Property ObjectType() As ObjectTypeEnum Implements IBaseCollection.ObjectType
        Get
            ObjectType = Olap.ObjectTypeEnum.LocalCalculatedMembers
        End Get
    End Property

    Public ReadOnly Property LongTooltip() As String Implements IBaseCollection.LongTooltip
        Get
            LongTooltip = String.Empty
        End Get
    End Property

    Private mvarShortTooltip As String = String.Empty
    Public ReadOnly Property ShortTooltip() As String Implements IBaseCollection.ShortTooltip
        Get
            ShortTooltip = mvarShortTooltip
        End Get
    End Property

    Public Sub SetToolTip() Implements IBaseCollection.SetToolTip
    End Sub

#End Region

#Region "Public Function Add(ByVal MyCategory As CalculatedMember) As Integer"

    Public Overloads Function Add(ByVal MyCategory As CalculatedMember) As Integer

        If CheckingExistingItem(MyCategory.UniqueName) Then
            ' On a match the argument is not inserted. The returned index belongs to the stored
            ' member, so adding "[A]" when "[a]" sits at position 2 returns 2.
            Add = IndexOf(Me.Item(MyCategory.UniqueName))
            GoTo ExitProc
        End If

        ' Inserting at Count appends to the end, so after insertion the new member's index is
        ' Count - 1.
        Insert(Me.Count, MyCategory)
        Add = Me.Count - 1

ExitProc:
    End Function

#End Region

#Region "Public Overloads Function Add(ByVal MyCategory As CalculatedMember, ByVal MyCheck As Boolean) As Integer"

    Public Overloads Function Add(ByVal MyCategory As CalculatedMember, ByVal MyCheck As Boolean) As Integer
        ' With MyCheck False no lookup runs, so members with equal UniqueNames can be stored. Item
        ' and CheckingExistingItem then find only the earliest of them.
        If MyCheck Then
            If CheckingExistingItem(MyCategory.UniqueName) Then
                Add = IndexOf(Me.Item(MyCategory.UniqueName))
                GoTo ExitProc
            End If
        End If


        Insert(Me.Count, MyCategory)
        Add = Me.Count - 1

ExitProc:
    End Function

#End Region

    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean

        ' An empty list skips the loop and returns the default False.
        If Me.Count <= 0 Then GoTo ExitProc

        For Each obj As CalculatedMember In Me
            ' Both sides are upper-cased, so "[Sales]" and "[SALES]" match. A Nothing UniqueName
            ' or key throws here.
            If obj.UniqueName.ToUpper.Equals(Key.ToUpper) Then
                CheckingExistingItem = True
                Exit Function
            End If
        Next

        CheckingExistingItem = False
ExitProc:
    End Function

#Region "Default Item Overload"

    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As CalculatedMember
        Get

            ' An empty list returns the default Nothing.
            If Me.Count <= 0 Then GoTo ExitProc

            For Each obj As CalculatedMember In Me
                If obj.UniqueName.ToUpper.Equals(Mykey.ToUpper) Then
                    Item = obj
                    Exit Property
                End If
            Next

            Item = Nothing

ExitProc:
        End Get
    End Property

#End Region

End Class
End Namespace
