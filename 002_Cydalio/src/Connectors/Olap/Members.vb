Imports Cydalio.Common.Strings

Namespace Connectors.Olap
Public Class Members
    Inherits List(Of Member)
    Implements IBaseCollection

    Protected mvarObjectID As String
    Protected mvarShortTooltip As String

    Sub New()
        mvarObjectID = GuidHelper.GetGUID(False, True)
        mvarShortTooltip = String.Empty
    End Sub

    ReadOnly Property ObjectID As String Implements IBaseCollection.ObjectID
        Get
            Return mvarObjectID
        End Get
    End Property

    ReadOnly Property ObjectType As ObjectTypeEnum Implements IBaseCollection.ObjectType
        Get
            Return ObjectTypeEnum.Members
        End Get
    End Property

    ReadOnly Property LongTooltip As String Implements IBaseCollection.LongTooltip
        Get
            Return String.Empty
        End Get
    End Property

    ReadOnly Property ShortTooltip As String Implements IBaseCollection.ShortTooltip
        Get
            Return mvarShortTooltip
        End Get
    End Property

    Public Sub SetToolTip() Implements IBaseCollection.SetToolTip
    End Sub

    ''' <summary>
    ''' A member whose UniqueName already exists, ignoring case, is not added again; the index then
    ''' is that of the member whose UniqueName matched.
    ''' </summary>
    Public Overloads Function Add(ByVal MyCategory As Member) As Integer
        Return Add(MyCategory, True)
    End Function

    Public Overloads Function Add(ByVal MyCategory As Member, ByVal MyCheck As Boolean) As Integer
        If MyCheck AndAlso CheckingExistingItem(MyCategory.UniqueName) Then Return IndexOf(Item(MyCategory.UniqueName))
        Insert(Me.Count, MyCategory)
        Return Me.Count - 1
    End Function

    Public Overridable Function CheckingExistingItem(ByVal Key As String) As Boolean
        Return Item(Key) IsNot Nothing
    End Function

    ''' <summary>
    ''' Returns the first member whose UniqueName matches ignoring case, or Nothing when none does.
    ''' </summary>
    Default Public Overloads ReadOnly Property Item(ByVal Mykey As String) As Member
        Get
            Return Me.Find(Function(MyOneObject) MyOneObject.UniqueName.ToUpper().Equals(Mykey.ToUpper()))
        End Get
    End Property

End Class
End Namespace
