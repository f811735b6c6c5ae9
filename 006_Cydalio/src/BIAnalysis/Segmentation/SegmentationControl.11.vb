' Records pivot history and relays segmentation events for the control. On initialization,
' OnPropertyChanged may record a history entry. On a data change, it records one only after a
' first entry exists. Recording clones the current SAData, attaches a fresh snapshot, appends the
' clone as a PivotHistory entry and moves the current index to the end. The event is then passed
' to the hosting form if that form implements ISegmentationControlEvents. The remaining properties
' expose the first segmentation level, a lazily created filter collection and stored query
' strings.
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Input


Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Solutions
Imports Cydalio.DBServer
Imports Cydalio.Olap.Server
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Common
Imports Cydalio.Common.ImageUtility

Imports System.Xml.XPath

Imports Cydalio.Olap.Data

Namespace BIAnalysis.Segmentation
    Partial Public MustInherit Class SegmentationControl
        Inherits SAScrollableControl
        Implements ILocalization
        Implements IOlapInfo
        Implements IQuery
        Implements IColorSchema
        Implements ISuperToolTip
        Implements INewWindow
        Implements ILicense
        Implements IQueryHistory
        Implements IImageList

#Region "Member Variables"


#End Region

        Protected Overridable Sub OnPropertyChanged(ByVal MySender As SegmentationControl, ByVal MyProperty As SegmentationEvents, ByRef MyData As Object)
            Dim obj As Form
            Dim mySegmentationEventsInterface As Type

            ' History is recorded before the CanFireEvents check, so entries are still added while
            ' events are suppressed.
            Select Case MyProperty
                Case SegmentationEvents.ctlInitialized
                    Dim myHistory As Cydalio.Olap.Data.PivotHistory
                    Dim mySAData As SAData
                    Dim mySnapshot As SASnapshot

                    If Me.IsHistoryOn AndAlso SAData IsNot Nothing Then
                        ' UpdateHistory runs before the new entry is built and appended.
                        UpdateHistory()

                        myHistory = New Cydalio.Olap.Data.PivotHistory
                        mySnapshot = GetSnapShot()
                        mySAData = SAData.Clone(False)
                        mySAData.SASnapshot = mySnapshot

                        myHistory.Tag = mySAData
                        myHistory.DataSource = mvarDataSource

                        Me.PivotHistories.Add(myHistory)
                        ' The index becomes the new list count, e.g. 3 right after the third entry
                        ' is added.
                        mvarCurrentHistoryIndex = Me.PivotHistories.Count
                    End If

                    ' Set on every initialization, whether or not an entry was recorded above.
                    mvarHistoryOn = True

                Case SegmentationEvents.ctlDataChanged
                    Dim myHistory As Cydalio.Olap.Data.PivotHistory
                    Dim mySAData As SAData
                    Dim mySnapshot As SASnapshot

                    ' Unlike initialization, a data change is recorded only when the list already
                    ' holds at least one entry.
                    If Me.PivotHistories.Count > 0 AndAlso Me.IsHistoryOn AndAlso SAData IsNot Nothing Then
                        UpdateHistory()

                        myHistory = New Cydalio.Olap.Data.PivotHistory
                        mySnapshot = GetSnapShot()
                        mySAData = SAData.Clone(False)
                        mySAData.SASnapshot = mySnapshot

                        myHistory.Tag = mySAData
                        myHistory.DataSource = mvarDataSource

                        Me.PivotHistories.Add(myHistory)
                        mvarCurrentHistoryIndex = Me.PivotHistories.Count
                    End If

            End Select

            If Not Me.CanFireEvents Then Exit Sub

            ' The form that holds the control (its parent is the panel it shows in).
            obj = Me.FindForm()
            ' FindForm returns Nothing when the control is not on a form, and then no event is
            ' relayed.
            If obj IsNot Nothing Then
                ' The interface is looked up by full name on the form's runtime type, so the
                ' DirectCast below runs only for a form that implements it.
                mySegmentationEventsInterface = obj.GetType.GetInterface(GetType(ISegmentationControlEvents).FullName)
                If mySegmentationEventsInterface IsNot Nothing AndAlso mySegmentationEventsInterface.IsInterface Then

                    ' MyData is passed ByRef, so a change the handler makes to it reaches the
                    ' caller.
                    DirectCast(obj, ISegmentationControlEvents).OnSegmentationControlEvents(Me, MyProperty, MyData)

                End If
            End If

        End Sub

#Region "Tree Data"

        Public ReadOnly Property RootLevel() As SegmentationLevel
            Get
                ' A missing or empty level list yields Nothing; otherwise the first level is taken
                ' as the root.
                If mvarSegmentationLevels Is Nothing OrElse mvarSegmentationLevels.Count <= 0 Then
                    Return Nothing
                Else
                    Return mvarSegmentationLevels.Item(0)
                End If
            End Get
        End Property

        Public ReadOnly Property PivotFilters() As PivotFilters
            Get
                ' Created on first read, so this property never returns Nothing.
                If mvarPivotFilters Is Nothing Then
                    mvarPivotFilters = New PivotFilters
                End If

                PivotFilters = mvarPivotFilters
            End Get
        End Property


#End Region

#Region "IOlapInfo Interface"

        ''' <summary>
        ''' These IOlapInfo values are returned exactly as stored in their fields, with no
        ''' recomputation.
        ''' </summary>
        Public ReadOnly Property WhereClause() As String
            Get
                Return mvarWhereClause
            End Get
        End Property

        Public ReadOnly Property DrilldownLevel() As String
            Get
                Return mvarDrilldownLevel
            End Get
        End Property

        Public ReadOnly Property DrilldownMember() As String
            Get
                Return mvarDrilldownMember
            End Get
        End Property

#End Region

    End Class
End Namespace
