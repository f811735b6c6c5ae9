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

        ''' <summary>
        ''' Records an undo snapshot for initialization and data changes, then forwards every event
        ''' to the hosting form when it asks for them.
        ''' </summary>
        Protected Overridable Sub OnPropertyChanged(ByVal MySender As SegmentationControl, ByVal MyProperty As SegmentationEvents, ByRef MyData As Object)
            Dim obj As Form
            Dim mySegmentationEventsInterface As Type

            Select Case MyProperty
                Case SegmentationEvents.ctlInitialized
                    Dim myHistory As Cydalio.Olap.Data.PivotHistory
                    Dim mySAData As SAData
                    Dim mySnapshot As SASnapshot

                    ' Initialization always records the first history entry, so the history is
                    ' seeded even when it is empty.
                    If RaiseSerializationEvents AndAlso SAData IsNot Nothing Then
                        TruncateHistory()

                        myHistory = New Cydalio.Olap.Data.PivotHistory
                        mySnapshot = CreateSnapshot()
                        mySAData = SAData.Clone(False)
                        mySAData.Snapshot = mySnapshot

                        myHistory.SAData = mySAData
                        myHistory.DataSource = mvarDataSource

                        Me.History.Add(myHistory)
                        ' The index is 1-based and points at the newest entry. After three
                        ' snapshots it is 3.
                        mvarCurrentHistoryIndex = Me.History.Count
                    End If

                    ' History is switched on even when no snapshot was taken, for example when
                    ' SAData is still Nothing.
                    mvarHistoryOn = True

                Case SegmentationEvents.ctlDataChanged
                    Dim myHistory As Cydalio.Olap.Data.PivotHistory
                    Dim mySAData As SAData
                    Dim mySnapshot As SASnapshot

                    ' Data changes are recorded only after initialization has seeded the history.
                    ' Earlier changes leave no undo entry.
                    If Me.History.Count > 0 AndAlso RaiseSerializationEvents AndAlso SAData IsNot Nothing Then
                        TruncateHistory()

                        myHistory = New Cydalio.Olap.Data.PivotHistory
                        mySnapshot = CreateSnapshot()
                        mySAData = SAData.Clone(False)
                        mySAData.Snapshot = mySnapshot

                        myHistory.SAData = mySAData
                        myHistory.DataSource = mvarDataSource

                        Me.History.Add(myHistory)
                        mvarCurrentHistoryIndex = Me.History.Count
                    End If

            End Select

            ' History is recorded before this check, so turning control events off does not stop
            ' snapshots.
            If Not RaiseControlEvents Then Exit Sub

            ' The parent must be a Form or Nothing. DirectCast throws for any other container
            ' type.
            obj = DirectCast(Me.Parent, Form)
            If obj IsNot Nothing Then
                ' The event is forwarded only when the form implements ISegmentationControlEvents.
                mySegmentationEventsInterface = obj.GetType.GetInterface(GetType(ISegmentationControlEvents).FullName)
                If mySegmentationEventsInterface IsNot Nothing AndAlso mySegmentationEventsInterface.IsInterface Then

                    DirectCast(obj, ISegmentationControlEvents).OnSegmentationControlEvents(Me, MyProperty, MyData)

                End If
            End If

        End Sub

#Region "Tree Data"

        ''' <summary>
        ''' Level 0 is the root. This returns Nothing when no levels exist yet.
        ''' </summary>
        Public ReadOnly Property RootLevel() As SegmentationLevel
            Get
                If mvarSegmentationLevels Is Nothing OrElse mvarSegmentationLevels.Count <= 0 Then
                    Return Nothing
                Else
                    Return mvarSegmentationLevels.Item(0)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Each call appends a new root level to SegmentationLevels. Calling it twice leaves two
        ''' root levels.
        ''' </summary>
        Protected Overridable Function CreateRootNode(ByVal MyLevel As Cydalio.Connectors.Olap.Level) As SegmentationNode
            Dim mySNode As SegmentationNode

            Dim mySLevel As SegmentationLevel

            mySLevel = New SegmentationLevel

            mySLevel.Level = MyLevel
            mySLevel.LevelType = SALevelTypeEnum.Root
            Me.SegmentationLevels.Add(mySLevel)

            mySNode = New SegmentationNode
            ' The root node is attached to its level here. Data and summary nodes are returned
            ' unattached, and the caller must place them.
            mySLevel.Nodes.Add(mySNode)

            With mySNode
                .BackColor1 = Me.RootBackColor1
                .BackColor2 = Me.RootBackColor2
                .ForeColor = Me.ForeColor
                .AutoHeight = True
                .Caption = ""
                .Font = New System.Drawing.Font("Tahoma", 8)
                .BorderColor = Color.Silver
                .LinearGradientMode = Cydalio.Win.Controls.LinearGradientMode.Vertical
                .Image = Nothing
                .ImageList = Me.ImageList
                .ImagePosition = ImagePosition.Left
                .Width = 82
                .ImageUrl = Nothing
                .Value = 0
                .ImageUrl = Nothing
                .NodeType = SANodeTypeEnum.Root
                ' The final value is False, which keeps nodes at a fixed height with a fixed width
                ' of 82.
                .AutoHeight = False

                ' UniqueName keeps its default unless SAData supplies a non-empty name.
                If SAData IsNot Nothing AndAlso Not String.IsNullOrEmpty(SAData.RootUniqueName) Then
                    .UniqueName = SAData.RootUniqueName
                End If
            End With

            CreateRootNode = mySNode

        End Function

        Protected Overridable Function CreateDataNode() As SegmentationNode
            Dim mySNode As SegmentationNode

            mySNode = New SegmentationNode

            With mySNode
                .BackColor1 = Me.DataBackColor1
                .BackColor2 = Me.DataBackColor2
                .ForeColor = Me.ForeColor
                .AutoHeight = True
                .Caption = ""
                .Font = New System.Drawing.Font("Tahoma", 8)
                .BorderColor = Color.Silver
                .LinearGradientMode = Cydalio.Win.Controls.LinearGradientMode.Vertical
                .Image = Nothing
                .ImageList = Me.ImageList
                .ImagePosition = ImagePosition.Left
                .Width = 82
                .ImageUrl = Nothing
                .Value = 0
                .ImageUrl = Nothing
                .NodeType = SANodeTypeEnum.Data
                .AutoHeight = False

                ' UniqueName keeps its default unless SAData supplies a non-empty name.
                If SAData IsNot Nothing AndAlso Not String.IsNullOrEmpty(SAData.DataUniqueName) Then
                    .UniqueName = SAData.DataUniqueName
                End If
            End With

            CreateDataNode = mySNode

        End Function

        Protected Overridable Function CreateSummaryNode() As SegmentationNode
            Dim mySNode As SegmentationNode

            mySNode = New SegmentationNode

            With mySNode
                .BackColor1 = Me.SummaryBackColor1
                .BackColor2 = Me.SummaryBackColor1
                .ForeColor = Me.ForeColor
                .AutoHeight = True
                .Caption = ""
                .Font = New System.Drawing.Font("Tahoma", 8)
                .BorderColor = Color.DarkGray
                .LinearGradientMode = Cydalio.Win.Controls.LinearGradientMode.Vertical
                .Image = Nothing
                .ImageList = Me.ImageList
                .ImagePosition = ImagePosition.Left
                .Width = 82
                .ImageUrl = Nothing
                .Value = 0
                .ImageUrl = Nothing
                .NodeType = SANodeTypeEnum.Summary
                .AutoHeight = False

                ' UniqueName keeps its default unless SAData supplies a non-empty name.
                If SAData IsNot Nothing AndAlso Not String.IsNullOrEmpty(SAData.SummaryUniqueName) Then
                    .UniqueName = SAData.SummaryUniqueName
                End If
            End With

            CreateSummaryNode = mySNode

        End Function

        ''' <summary>
        ''' The filters are created on first access, so this property never returns Nothing.
        ''' </summary>
        Public ReadOnly Property PivotFilters() As PivotFilters
            Get
                If mvarPivotFilters Is Nothing Then
                    mvarPivotFilters = New PivotFilters
                End If

                PivotFilters = mvarPivotFilters
            End Get
        End Property


#End Region

#Region "IOlapInfo Interface"

        ''' <summary>
        ''' SAData must not be Nothing here, unlike in the node builders, which check it.
        ''' </summary>
        Public ReadOnly Property ColumnClause() As String
            Get
                Dim myString As String = String.Empty

                ' With no hierarchy or no member selection, the column part is an empty string.
                If SAData.Hierarchy Is Nothing Then
                    ColumnClause = myString
                ElseIf SAData.Hierarchy.MemberSelection Is Nothing Then
                    ColumnClause = myString
                Else
                    ' The fragments are pipe-separated and each ends with "|". For example, the
                    ' clause X gives "NON EMPTY|{|X|}|ON AXIS(0)|".
                    myString = myString & "NON EMPTY|"
                    myString = myString & "{|"
                    myString = myString & SAData.Hierarchy.MemberSelection.Clause & "|"
                    myString = myString & "}|"
                    myString = myString & "ON AXIS(0)|"

                    ColumnClause = myString
                End If
            End Get
        End Property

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
