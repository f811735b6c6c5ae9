Imports Cydalio.Common.GlobalConstants
Imports Cydalio.Win.OLAP.OLAPCommon
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Class_Methods
Imports Cydalio.Common.Strings
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Globals
Imports Cydalio.Common.Interop
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1InputPanel
Imports Cydalio.Common
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Ribbon
Imports Cydalio.OlapServer.Connector
Imports Cydalio.Common.Registry
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP.Derivations
Imports Cydalio.OlapParser
Imports Microsoft.AnalysisServices.AdomdClient

Public Class AdomdPivotTable
    Inherits PivotTable


#Region "AdomdPivotTableDragObject Class"

    ''' <summary>
    ''' Holds the state of one drag-and-drop operation on the pivot.
    ''' </summary>
    Private Class PivotDragObject

        Public Enum OperationEnum

            Add
            Move
            Remove
            Replace
            Copy
        End Enum

        Public DataObject As Object
        Public PivotAxis As PivotAxisIndex

        Public Source As Object
        Public Destination As Object

        Public Operation As OperationEnum

        Public Sub New()
            ' Unless a caller sets them, a new drag replaces, has no source or destination,
            ' and targets the data axis.
            Operation = OperationEnum.Replace

            Source = Nothing
            Destination = Nothing

            PivotAxis = PivotAxisIndex.data

        End Sub

        ''' <summary>
        ''' Returns a new drag object with the same DataObject, Source, Destination and
        ''' PivotAxis as this one, but with the operation given by the caller, so this
        ''' instance's own Operation stays unchanged.
        ''' </summary>
        Public Function Clone(ByVal MyOperation As OperationEnum) As PivotDragObject
            Clone = New PivotDragObject
            Clone.DataObject = DataObject

            Clone.Source = Me.Source
            Clone.Destination = Destination

            Clone.Operation = MyOperation
            Clone.PivotAxis = PivotAxis

        End Function

    End Class

    Protected Class CVSort

        Private mvarType As CVSortEnum
        Private mvarIndex As Integer
        Private mvarUniqueName As String

        Public Sub New(ByVal MyType As CVSortEnum)
            mvarType = MyType
            ' -1 marks that no index has been set yet.
            mvarIndex = -1
            mvarUniqueName = String.Empty
        End Sub

        Public Property Type As CVSortEnum
            Get
                Type = mvarType
            End Get
            Set(value As CVSortEnum)
                mvarType = value
            End Set
        End Property

        Public Property Index As Integer
            Get
                Index = mvarIndex
            End Get
            Set(value As Integer)
                mvarIndex = value
            End Set
        End Property

        Public Property UniqueName As String
            Get
                ' Setting Nothing is allowed, but the getter turns it into String.Empty and
                ' stores that, so readers never get Nothing.
                If String.IsNullOrEmpty(mvarUniqueName) Then
                    mvarUniqueName = String.Empty
                End If
                UniqueName = mvarUniqueName
            End Get
            Set(value As String)
                mvarUniqueName = value
            End Set
        End Property

    End Class

#End Region

End Class
