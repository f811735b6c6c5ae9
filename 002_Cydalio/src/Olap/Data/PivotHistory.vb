' Holds one pivot history entry: an ID fixed at construction, plus a position and two untyped
' slots, Tag and DataSource, that callers fill in.
Imports Cydalio.Common.Strings

Namespace Olap.Data
    Public Class PivotHistory

        Private mvarIndex As Integer 'local copy
        Private mvarTag As Object 'local copy
        Private mvarDataSource As Object 'local copy
        ''' <summary>
        ''' Read-only after construction, which keeps the key PivotHistories compares on stable once
        ''' an entry is stored.
        ''' </summary>
        Private mvarID As String

#Region " Properties "
        Public ReadOnly Property ID() As String
            Get
                ID = mvarID
            End Get
        End Property

        Public Property Index() As Integer
            Get
                Index = mvarIndex
            End Get
            Set(ByVal value As Integer)
                mvarIndex = value
            End Set
        End Property

        Public Property Tag() As Object
            Get
                Tag = mvarTag
            End Get
            Set(ByVal value As Object)
                mvarTag = value
            End Set
        End Property

        Public Property DataSource() As Object
            Get
                DataSource = mvarDataSource
            End Get
            Set(ByVal value As Object)
                mvarDataSource = value
            End Set
        End Property

#End Region

#Region " Methods "

        Public Sub New()
            mvarID = GuidHelper.GetGUID(False, False)
            ' -1 marks an entry whose Index has not been set; the one-argument PivotHistories.Add
            ' overwrites it when it inserts the entry.
            mvarIndex = -1
            mvarTag = Nothing
        End Sub

#End Region

    End Class

End Namespace
