' Represents one level of a segmentation control as a hidden designer component that owns a
' collection of segmentation nodes and tracks its layout rectangles, level type and MDX text. The
' node collection is created on first read, and its clear, insert and remove events are routed
' through the protected On* methods into the single PropertyChanged event. Inserted nodes get
' back-references to this level and its control, and removing nodes lose them. First, previous,
' next and last levels are found by looking this instance up by reference in the owning control's
' SegmentationLevels list.
Imports Cydalio.Connectors.Olap
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design

Namespace BIAnalysis.Segmentation
<DesignTimeVisible(False), ToolboxItem(False)> _
Public Class SegmentationLevel
    Inherits Component

    ''' <summary>
    ''' Raised only through OnPropertyChanged, with this level, the kind of change and an object
    ''' that is the affected node for node events and Nothing for clearing events.
    ''' </summary>
    Public Event PropertyChanged As PropChangeHandler

    Protected mvarLevelName As String
    Protected mvarSegmentationControl As SegmentationControl
    Protected mvarBounds As Rectangle
    Protected mvarDrawBounds As Rectangle
    ''' <summary>
    ''' Filled only by the SegmentationNodes getter, which also attaches the event handlers; a
    ''' collection assigned to this field directly would have no handlers, so its changes would not
    ''' be forwarded.
    ''' </summary>
    Protected mvarSANodes As SegmentationNodes
    Protected mvarLevelType As SALevelTypeEnum
    Protected mvarSADescendantLevels As SADescendantLevels
    Protected mvarSADescendantLevel As SADescendantLevel
    Protected mvarSAMembers As SAMembers
    Protected mvarMdxCommand As String
    Protected mvarLevel As Level

#Region "Component Designer generated code"
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        ' MyClass.New calls this class's own parameterless constructor, so the internal components
        ' container exists before the level is added to the designer container.
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only on an explicit Dispose, not when called from
        ' finalization.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

#End Region

#Region "Properties"

    Public Property Level() As Level
        Get
            Return mvarLevel
        End Get
        Set(ByVal value As Level)
            mvarLevel = value
        End Set
    End Property

    Public Property SegmentationControl() As SegmentationControl
        Get
            Return mvarSegmentationControl
        End Get
        Set(ByVal value As SegmentationControl)
            mvarSegmentationControl = value
        End Set
    End Property

    Public Property SADescendantLevel() As SADescendantLevel
        Get
            Return mvarSADescendantLevel
        End Get
        Set(ByVal value As SADescendantLevel)
            mvarSADescendantLevel = value
        End Set
    End Property

    Public ReadOnly Property SADescendantLevels() As SADescendantLevels
        Get
            Return mvarSADescendantLevels
        End Get
    End Property

    Public Property SAMembers() As SAMembers
        Get
            Return mvarSAMembers
        End Get
        Set(ByVal value As SAMembers)
            mvarSAMembers = value
        End Set
    End Property

#End Region

#Region "Methods"
    ''' <summary>
    ''' Every change notification in this class passes through here, so an override sees all of them
    ''' before the event is raised.
    ''' </summary>
    Protected Overridable Sub OnPropertyChanged(ByVal MyProperty As [Property], ByVal MyOldValue As Object)
        RaiseEvent PropertyChanged(Me, MyProperty, MyOldValue)
    End Sub

    Protected Overridable Sub OnClearingNodes()
        OnPropertyChanged([Property].NodesClearing, Nothing)
    End Sub
    Protected Overridable Sub OnClearedNodes()
        OnPropertyChanged([Property].NodesCleared, Nothing)
    End Sub
    ''' <summary>
    ''' The index is not forwarded; listeners receive only the node, passed in the old-value
    ''' argument.
    ''' </summary>
    Protected Overridable Sub OnInsertingNode(ByVal MyIndex As Integer, ByVal MyNode As SegmentationNode)
        OnPropertyChanged([Property].NodeInserting, MyNode)
    End Sub
    ''' <summary>
    ''' Back-references are set after insertion so that NodeInserted listeners see the node already
    ''' linked to this level and to its control.
    ''' </summary>
    Protected Overridable Sub OnInsertedNode(ByVal MyIndex As Integer, ByVal MyNode As SegmentationNode)
        ' A Nothing node is skipped here but is still reported in the event.
        If Not MyNode Is Nothing Then
            MyNode.SegmentationControl = SegmentationControl
            MyNode.SegmentationLevel = Me
        End If

        OnPropertyChanged([Property].NodeInserted, MyNode)
    End Sub
    ''' <summary>
    ''' References are cleared before NodeRemoving is raised, so its listeners already see the node
    ''' detached from this level and control.
    ''' </summary>
    Protected Overridable Sub OnRemovingNode(ByVal MyIndex As Integer, ByVal MyNode As SegmentationNode)
        If Not MyNode Is Nothing Then
            MyNode.SegmentationControl = Nothing
            MyNode.SegmentationLevel = Nothing
        End If

        OnPropertyChanged([Property].NodeRemoving, MyNode)
    End Sub
    Protected Overridable Sub OnRemovedNode(ByVal MyIndex As Integer, ByVal MyNode As SegmentationNode)
        OnPropertyChanged([Property].NodeRemoved, MyNode)
    End Sub
#End Region

    <Browsable(False)> _
    Public Property Bounds() As Rectangle
        Get
            Return mvarBounds
        End Get
        Set(ByVal value As Rectangle)
            Dim isChanged As Boolean

            ' Rectangle.Equals compares location and size; the field is written only on a
            ' difference, and no event is raised either way.
            isChanged = Not mvarBounds.Equals(value)

            If isChanged Then
                mvarBounds = value
            End If
        End Set
    End Property

    <Browsable(False)> _
    Public Property DrawBounds() As Rectangle
        Get
            Return mvarDrawBounds
        End Get
        Set(ByVal value As Rectangle)
            Dim isChanged As Boolean

            isChanged = Not mvarDrawBounds.Equals(value)

            If isChanged Then
                mvarDrawBounds = value
            End If
        End Set
    End Property

    Public Property LevelType() As SALevelTypeEnum
        Get
            Return mvarLevelType
        End Get
        Set(ByVal value As SALevelTypeEnum)
            Dim isChanged As Boolean

            ' Same pattern as Bounds: written only when the value differs, with no notification.
            isChanged = mvarLevelType <> value

            If isChanged Then
                mvarLevelType = value
            End If
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content), _
     Category("SegmentationControl")> Public ReadOnly Property SegmentationNodes() As SegmentationNodes
        Get
            ' Lazy creation with this level passed as owner; because later reads return the same
            ' instance, the six handlers are attached exactly once.
            If mvarSANodes Is Nothing Then
                mvarSANodes = New SegmentationNodes(Me)

                AddHandler mvarSANodes.Clearing, AddressOf OnClearingNodes
                AddHandler mvarSANodes.Cleared, AddressOf OnClearedNodes
                AddHandler mvarSANodes.Inserting, AddressOf OnInsertingNode
                AddHandler mvarSANodes.Inserted, AddressOf OnInsertedNode
                AddHandler mvarSANodes.Removing, AddressOf OnRemovingNode
                AddHandler mvarSANodes.Removed, AddressOf OnRemovedNode

            End If

            Return mvarSANodes
        End Get
    End Property

    Public ReadOnly Property FirstLevel() As SegmentationLevel
        Get
            ' Returns Nothing when there is no control or the control has no levels, so callers
            ' must check the result.
            If SegmentationControl Is Nothing OrElse _
                SegmentationControl.SegmentationLevels.Count = 0 Then
                Return Nothing
            End If

            Return CType(SegmentationControl.SegmentationLevels(0), SegmentationLevel)
        End Get
    End Property

    Public ReadOnly Property PreviousLevel() As SegmentationLevel
        Get
            Dim i As Integer
            Dim mvtFound As Boolean
            Dim mvtMax As Integer
            Dim mvtMin As Integer

            If SegmentationControl Is Nothing OrElse _
                SegmentationControl.SegmentationLevels.Count = 0 Then
                Return Nothing
            End If

            ' mvtFound is a fresh local and is always False here, so the scan always runs.
            If mvtFound = False Then
                mvtMin = 0
                mvtMax = SegmentationControl.SegmentationLevels.Count - 1

                For i = mvtMin To mvtMax
                    ' Matching is by reference, so only this exact instance counts; if it is
                    ' absent from the list, the property returns Nothing.
                    mvtFound = CType(SegmentationControl.SegmentationLevels(i), SegmentationLevel) Is Me
                    If mvtFound = True Then
                        Exit For
                    End If
                Next
            End If

            If mvtFound = True Then
                ' Example: with levels [A, B, C], B is found at i = 1 and A is returned; A is
                ' found at i = 0, so Nothing is returned.
                If i > mvtMin Then
                    Return CType(SegmentationControl.SegmentationLevels(i - 1), SegmentationLevel)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property NextLevel() As SegmentationLevel
        Get
            Dim i As Integer
            Dim mvtFound As Boolean
            Dim mvtMax As Integer
            Dim mvtMin As Integer

            If SegmentationControl Is Nothing OrElse _
                SegmentationControl.SegmentationLevels.Count = 0 Then
                Return Nothing
            End If

            If mvtFound = False Then
                mvtMin = 0
                mvtMax = SegmentationControl.SegmentationLevels.Count - 1

                For i = mvtMin To mvtMax
                    ' Same reference search as PreviousLevel; when nothing matches, the loop
                    ' leaves i one past the end, but mvtFound stays False so i is not used.
                    mvtFound = CType(SegmentationControl.SegmentationLevels(i), SegmentationLevel) Is Me
                    If mvtFound = True Then
                        Exit For
                    End If
                Next
            End If

            If mvtFound = True Then
                ' Example: with three levels, C is found at i = 2 and 2 < 2 fails, so the last
                ' level has no next level and Nothing is returned.
                If i < SegmentationControl.SegmentationLevels.Count - 1 Then
                    Return CType(SegmentationControl.SegmentationLevels(i + 1), SegmentationLevel)
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property LastLevel() As SegmentationLevel
        Get
            If SegmentationControl Is Nothing OrElse _
                SegmentationControl.SegmentationLevels.Count = 0 Then
                Return Nothing
            End If

            ' Returns the entry at Count - 1 even when this level is not in the list.
            Return CType(SegmentationControl.SegmentationLevels( _
                SegmentationControl.SegmentationLevels.Count - 1), SegmentationLevel)
        End Get
    End Property

    Public Property MdxCommand() As String
        Get
            ' A Nothing value is replaced by String.Empty and stored, so reads never return
            ' Nothing even after the setter is given Nothing.
            If String.IsNullOrEmpty(mvarMdxCommand) Then
                mvarMdxCommand = String.Empty
            End If

            Return mvarMdxCommand
        End Get
        Set(ByVal value As String)
            mvarMdxCommand = value
        End Set
    End Property

    ''' <summary>
    ''' Identifies which change a PropertyChanged event reports; the node values are raised by the
    ''' collection handlers above.
    ''' </summary>
    Public Enum [Property]
        Caption
        NodesClearing
        NodesCleared
        NodeInserting
        NodeInserted
        NodeRemoving
        NodeRemoved
    End Enum
    ''' <summary>
    ''' Signature for PropertyChanged: the sending level, the change kind and an associated value.
    ''' </summary>
    Public Delegate Sub PropChangeHandler(ByVal MySALevel As SegmentationLevel, _
                                    ByVal MyProperty As [Property], _
                                    ByVal MyOldValue As Object)

End Class
End Namespace
