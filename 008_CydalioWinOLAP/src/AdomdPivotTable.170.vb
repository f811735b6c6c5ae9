Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.Olap.OlapExtensions
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.OlapParser.OlapParser
Imports Cydalio.OlapParser.OlapParser.Utils
Imports Cydalio.Win.OLAP.OlapParser
Imports Microsoft.AnalysisServices.AdomdClient
Imports System.ComponentModel
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Protected Partial Class CVSort

        ''' <summary>
        ''' Only the sort type is supplied. Index starts at -1 and UniqueName empty until they
        ''' are assigned.
        ''' </summary>
        Public Sub New(MyType As CVSortEnum)
            mvarType = MyType
            mvarIndex = -1
            mvarUniqueName = String.Empty
        End Sub

        Public Property Type() As CVSortEnum
            Get
                Return mvarType
            End Get
            Set(value As CVSortEnum)
                mvarType = value
            End Set
        End Property

        Public Property Index() As Integer
            Get
                Return mvarIndex
            End Get
            Set(value As Integer)
                mvarIndex = value
            End Set
        End Property

        Public Property UniqueName() As String
            Get
                ' Nothing is turned into an empty string here, so callers never get Nothing
                ' back, even though the setter stores whatever it is given.
                If String.IsNullOrEmpty(mvarUniqueName) Then
                    mvarUniqueName = String.Empty
                End If
                Return mvarUniqueName
            End Get
            Set(value As String)
                mvarUniqueName = value
            End Set
        End Property

    End Class

    Private Partial Class PivotDragObject

        ''' <summary>
        ''' Defaults are a Replace operation with no source, destination or axis. DataObject is
        ''' not set here.
        ''' </summary>
        Public Sub New()
            Operation = OperationEnum.Replace
            Me.Source = Nothing
            Destination = Nothing
            PivotAxis = PivotAxisIndex.None
        End Sub

        ''' <summary>
        ''' Builds a new drag object with every field taken from this one except Operation,
        ''' which comes from the argument. The original object is left unchanged.
        ''' </summary>
        Public Function Clone(MyOperation As OperationEnum) As PivotDragObject
            Dim newObject As PivotDragObject
            newObject = New PivotDragObject
            newObject.DataObject = DataObject
            newObject.Source = Me.Source
            newObject.Destination = Destination
            newObject.Operation = MyOperation
            newObject.PivotAxis = PivotAxis
            Return newObject
        End Function

    End Class

End Class
