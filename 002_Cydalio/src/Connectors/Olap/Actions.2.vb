' Holds the actions of one cube as a list looked up by case-insensitive name, and supplies the
' identity and tooltip members of IBaseCollection. Both Add overloads append at the end and return
' the new index. When a duplicate check runs, a name already present is not inserted again. Name
' lookups scan the list in order, so the first match wins.
Imports Cydalio.Common.Enums
Imports Cydalio.Common


Namespace Connectors.Olap
Public Class Actions
    Inherits List(Of Action)
    Implements IBaseCollection

    Public Sub New(ByRef MyCube As Cube)
        ' Each collection instance gets its own newly generated identifier, which ObjectID returns
        ' unchanged.
        mvarObjectID = Cydalio.Common.Strings.GuidHelper.GetGUID(False, True)
        mvarCube = MyCube
        mvarShortTooltip = String.Empty
    End Sub

    Public ReadOnly Property ObjectID() As String Implements IBaseCollection.ObjectID
        Get
            Return mvarObjectID
        End Get
    End Property

    Public ReadOnly Property ObjectType() As ObjectTypeEnum Implements Cydalio.Common.IBaseCollection.ObjectType
        Get
            Return ObjectTypeEnum.BaseCollection
        End Get
    End Property

    Public ReadOnly Property LongTooltip() As String Implements IBaseCollection.LongTooltip
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property ShortTooltip() As String Implements Cydalio.Common.IBaseCollection.ShortTooltip
        Get
            Return mvarShortTooltip
        End Get
    End Property

    ''' <summary>
    ''' Does nothing here, so ShortTooltip stays empty unless an overriding class sets
    ''' mvarShortTooltip.
    ''' </summary>
    Public Overridable Sub SetToolTip() Implements Cydalio.Common.IBaseCollection.SetToolTip

    End Sub

    Public Shadows Function Add(ByVal MyCategory As Action) As Integer
        If Not CheckingExistingItem(MyCategory.Name) Then
            Me.Insert(Me.Count, MyCategory)
            Return Me.Count - 1
        Else
            ' A name already present is not inserted again; the index returned is that of the action
            ' whose name matched.
            Return IndexOf(Item(MyCategory.Name))
        End If
    End Function

    ''' <summary>
    ''' With MyCheck False the action is appended even if its name exists, so the list can hold
    ''' duplicate names and lookups return only the earliest.
    ''' </summary>
    Public Shadows Function Add(ByVal MyCategory As Action, ByVal MyCheck As Boolean) As Integer
        If MyCheck Then
            If Not CheckingExistingItem(MyCategory.Name) Then
                Me.Insert(Me.Count, MyCategory)
            Else
                Return Me.IndexOf(Me.Item(MyCategory.Name))
            End If
        Else
            Me.Insert(Me.Count, MyCategory)
        End If

        ' After an append, Count - 1 is the new item's position; for example, the third action
        ' added gets index 2.
        Return Me.Count - 1
    End Function

    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        If Me.Count <= 0 Then
            Return False
        End If

        For Each Item As Action In Me
            ' Both sides are uppercased, so "Drill" and "DRILL" count as the same name.
            If Item.Name.ToUpper.Equals(Key.ToUpper) Then
                Return True
            End If
        Next
        Return False
    End Function

    Default Public ReadOnly Property Item(ByVal Mykey As String) As Action
        Get
            ' An empty collection or a name with no match yields Nothing, so callers must check
            ' the result.
            If Me.Count <= 0 Then
                Return Nothing
            End If

            For Each Temp_Item As Action In Me
                If Temp_Item.Name.ToUpper.Equals(Mykey.ToUpper) Then
                    Return Temp_Item
                End If
            Next

            Return Nothing
        End Get
    End Property

    Friend mvarObjectID As String
    Friend mvarCube As Cube
    Protected mvarShortTooltip As String
End Class
End Namespace
