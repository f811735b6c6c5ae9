' Adds two nested holder types to AdomdPivotTable: one records the data, axis, source, destination
' and kind of a single drag-and-drop, and one records a sort kind together with an index and
' unique name that start out unset.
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

Partial Public Class AdomdPivotTable
    Inherits PivotTable


#Region "AdomdPivotTableDragObject Class"

    ''' <summary>
    ''' Holds the state of one drag-and-drop operation on the pivot.
    ''' </summary>
    Private Class PivotDragObject

        ''' <summary>
        ''' Neither class sets Operation, so it holds Add, the first member with value 0, until some
        ''' caller assigns it.
        ''' </summary>
        Public Enum OperationEnum

            Add
            Move
            Remove
            Replace
            Copy
        End Enum

        ''' <summary>
        ''' These are public fields with no checks, so the Object-typed members accept any value and
        ''' are Nothing until set.
        ''' </summary>
        Public DataObject As Object
        Public PivotAxis As PivotAxisIndex

        Public Source As Object
        Public Destination As Object

        Public Operation As OperationEnum



    End Class

    ''' <summary>
    ''' The sort kind is fixed when the object is built, because mvarType can only be set in the
    ''' constructor.
    ''' </summary>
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
                ' Stores the value unchanged, Nothing included; it only becomes String.Empty on
                ' the next Get.
                mvarUniqueName = value
            End Set
        End Property

    End Class

#End Region

End Class
