' Holds one node of a snapshot: its type and subtype, display strings for its value and
' percentage, and its own unique name and its parent's. Each string getter replaces a Nothing
' field with String.Empty when it is read, so none of them ever returns Nothing. The setters
' accept any value, including Nothing.
Imports Cydalio.Connectors.Olap

Namespace BIAnalysis.Segmentation

    Public Class SASnapshotNode

        Private mvarNodeType As SANodeTypeEnum
        Private mvarNodeSubType As SANodeTypeEnum
        Private mvarFormattedValue As String
        Private mvarFormattedPercentage As String
        Private mvarParentUniqueName As String
        Private mvarUniqueName As String

        ''' <summary>
        ''' Both type fields start as None and the two formatted strings as String.Empty. The two
        ''' name fields are left as Nothing until they are set or first read.
        ''' </summary>
        Public Sub New()
            mvarNodeType = SANodeTypeEnum.None
            mvarNodeSubType = SANodeTypeEnum.None
            mvarFormattedValue = String.Empty
            mvarFormattedPercentage = String.Empty
        End Sub

#Region "   Public Properties   "

        Public Property NodeSubType() As SANodeTypeEnum
            Get
                Return mvarNodeSubType
            End Get
            Set(ByVal Value As SANodeTypeEnum)
                mvarNodeSubType = Value
            End Set
        End Property

        Public Property NodeType() As SANodeTypeEnum
            Get
                Return mvarNodeType
            End Get
            Set(ByVal Value As SANodeTypeEnum)
                ' Assigning the type the node already has returns early without writing the field.
                ' The stored value is the same either way.
                If mvarNodeType = Value Then Exit Property
                mvarNodeType = Value
            End Set
        End Property

        Public Property FormattedValue() As String
            Get
                ' Setting Nothing is allowed. The next read stores String.Empty in its place and
                ' returns it, so FormattedValue = Nothing followed by a read gives an empty
                ' string.
                If String.IsNullOrEmpty(mvarFormattedValue) Then mvarFormattedValue = String.Empty
                Return mvarFormattedValue
            End Get
            Set(ByVal Value As String)
                mvarFormattedValue = Value
            End Set
        End Property

        Public Property FormattedPercentage() As String
            Get
                If String.IsNullOrEmpty(mvarFormattedPercentage) Then mvarFormattedPercentage = String.Empty
                Return mvarFormattedPercentage
            End Get
            Set(ByVal Value As String)
                mvarFormattedPercentage = Value
            End Set
        End Property

        Public Property ParentUniqueName() As String
            Get
                ' ParentUniqueName and UniqueName start as Nothing, so the first read of each
                ' stores String.Empty.
                If String.IsNullOrEmpty(mvarParentUniqueName) Then mvarParentUniqueName = String.Empty
                Return mvarParentUniqueName
            End Get
            Set(ByVal Value As String)
                mvarParentUniqueName = Value
            End Set
        End Property

        Public Property UniqueName() As String
            Get
                If String.IsNullOrEmpty(mvarUniqueName) Then mvarUniqueName = String.Empty
                Return mvarUniqueName
            End Get
            Set(ByVal Value As String)
                mvarUniqueName = Value
            End Set
        End Property

#End Region

    End Class

End Namespace
