''' <summary>
''' An entry read from the repository (report group, report, server group, server): the GUID,
''' name, description and creation date of its row, and the repository it was read from.
''' </summary>
Public MustInherit Class BaseObject
    Implements Cydalio.Common.IBaseObject

    Protected mvarObjectGUID As Guid
    Private mvarRepository As PowerPanelsRepository

    Protected Sub New(ByVal MyRepository As PowerPanelsRepository, Optional ByVal MyObjectGUID As Object = Nothing)
        mvarRepository = MyRepository
        mvarObjectGUID = CommonFunctions.GetGUID(MyObjectGUID)
    End Sub

    Public ReadOnly Property Repository() As PowerPanelsRepository
        Get
            Return mvarRepository
        End Get
    End Property

    ''' <summary>
    ''' The user the repository is connected as; the stored procedures take it as @callerGUID.
    ''' </summary>
    Public ReadOnly Property UserGUID() As Guid
        Get
            Return mvarRepository.UserGUID
        End Get
    End Property

    Public Property ObjectGUID() As Guid
        Get
            Return mvarObjectGUID
        End Get
        Set(ByVal value As Guid)
            mvarObjectGUID = value
        End Set
    End Property

    Public Property ObjectName() As String
    Public Property Description() As String
    Public Property CreationDate() As Date

    Public ReadOnly Property ObjectID() As String Implements Cydalio.Common.IObject.ObjectID
        Get
            Return mvarObjectGUID.ToString
        End Get
    End Property

    Public ReadOnly Property ObjectType() As Cydalio.Connectors.Olap.ObjectTypeEnum Implements Cydalio.Common.IObject.ObjectType
        Get
            Return Cydalio.Connectors.Olap.ObjectTypeEnum.BaseObject
        End Get
    End Property

    Public ReadOnly Property ShortTooltip() As String Implements Cydalio.Common.IToolTip.ShortTooltip
        Get
            Return ObjectName
        End Get
    End Property

    Public ReadOnly Property LongTooltip() As String Implements Cydalio.Common.IToolTip.LongTooltip
        Get
            Return Description
        End Get
    End Property

    Public Overridable Sub SetToolTip() Implements Cydalio.Common.IToolTip.SetToolTip
    End Sub

    ''' <summary>
    ''' Drops what was loaded from the repository, so the next read queries it again.
    ''' </summary>
    Public Overridable Sub Refresh() Implements Cydalio.Common.IBaseObject.Refresh
    End Sub

    ''' <summary>
    ''' The entry's name, which the explorers show for it (their nodes take the entry's ToString).
    ''' </summary>
    Public Overrides Function ToString() As String
        Return ObjectName
    End Function

End Class

''' <summary>
''' A list of repository entries. Remove leaves an entry in place when CanRemoveItem refuses it.
''' </summary>
Public MustInherit Class BaseCollection(Of T As BaseObject)
    Inherits System.Collections.ObjectModel.Collection(Of T)

    ''' <summary>
    ''' The default is to return true (delete is allowed).
    ''' </summary>
    Friend Overridable Function CanRemoveItem(ByVal item As T) As Boolean
        Return True
    End Function

    Protected Overrides Sub RemoveItem(ByVal index As Integer)
        If CanRemoveItem(Me(index)) Then MyBase.RemoveItem(index)
    End Sub

End Class
