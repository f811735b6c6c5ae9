' Models one level of a start page as a designer-hidden component that holds its layout
' rectangles, level type, name and flags, plus a node collection created on first access. When the
' StartPageNodes property first builds that collection, it subscribes to the collection's six
' change events. Each event is forwarded as one PropertyChanged event tagged with a matching
' [Property] value. Inserted nodes are pointed at this level and its StartPage, and removed nodes
' are detached before the event is raised. Dispose clears the collection and then unsubscribes, so
' listeners still hear the clearing during disposal.
Imports System.Drawing
Imports System.ComponentModel
Imports Cydalio.Common.Utilities

<ToolboxItem(False)> _
<DesignTimeVisible(False)> _
Public Class StartPageLevel
    Inherits System.ComponentModel.Component

#Region " Component Designer generated code "

    ''' <summary>
    ''' Chains to the parameterless constructor first so InitializeComponent runs, then registers
    ''' with the container, which will then dispose this level along with its other members.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Any exception raised during cleanup is caught and ignored; the Finally block guarantees
        ' the base Dispose still runs.
        Try
            If disposing Then
                If Not mvarSuperNodes Is Nothing Then
                    ' Clearing while the handlers are still attached means NodesClearing and
                    ' NodesCleared are raised to PropertyChanged listeners before the unsubscribes
                    ' below.
                    If Me.mvarSuperNodes.Count > 0 Then Me.mvarSuperNodes.Clear()
                    RemoveHandler Me.mvarSuperNodes.Clearing, AddressOf OnClearingNodes
                    RemoveHandler Me.mvarSuperNodes.Cleared, AddressOf OnClearedNodes
                    RemoveHandler Me.mvarSuperNodes.Inserting, AddressOf OnInsertingNode
                    RemoveHandler Me.mvarSuperNodes.Inserted, AddressOf OnInsertedNode
                    RemoveHandler Me.mvarSuperNodes.Removing, AddressOf OnRemovingNode
                    RemoveHandler Me.mvarSuperNodes.Removed, AddressOf OnRemovedNode
                End If
                If Not components Is Nothing Then components.Dispose()
            End If
        Catch eX As Exception
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

#End Region

    ''' <summary>
    ''' Raised through OnPropertyChanged for a caption change and for every node collection event;
    ''' Bounds, DrawBounds, Type and the flag properties never raise it.
    ''' </summary>
    Public Event PropertyChanged As PropChangeHandler

    Protected mvarLevelName As String = String.Empty
    Protected mvarStartPage As StartPage
    Protected mvarBounds As Rectangle
    Protected mvarDrawBounds As Rectangle
    ''' <summary>
    ''' Stays Nothing until the StartPageNodes getter is first read; Dispose checks for Nothing
    ''' because the collection may never have been created.
    ''' </summary>
    Protected mvarSuperNodes As StartPageNodes
    Protected mvarLevelType As SPLevelTypeEnum
    Protected mvarCanBeDeleted As Boolean
    Protected mvarIsVirtual As Boolean
    Protected mvarIndex As Integer

    ''' <summary>
    ''' Matches the text against the enum member names ignoring letter case, so any casing of a
    ''' member name returns that member; empty, Nothing or unmatched text returns None.
    ''' </summary>
    Public Shared Function GetLevelTypeDisplayString(ByVal MyInnerText As String) As SPLevelTypeEnum
        If String.IsNullOrEmpty(MyInnerText) Then Return SPLevelTypeEnum.None
        Dim StringArray() As String = System.Enum.GetNames(GetType(SPLevelTypeEnum))
        For Each sTemp As String In StringArray
            If CStr(MyInnerText).ToUpper.Equals(sTemp.ToUpper) Then
                Return CType(System.Enum.Parse(GetType(SPLevelTypeEnum), sTemp), SPLevelTypeEnum)
            End If
        Next
        Return SPLevelTypeEnum.None
    End Function

    <Browsable(False)> _
    Public Property Bounds() As Rectangle
        Get
            Return mvarBounds
        End Get
        Set(ByVal Value As Rectangle)
            ' The field is written only when the new rectangle differs, and no event is raised
            ' either way.
            Dim bHasChanges As Boolean = False
            If True Then
                bHasChanges = Not mvarBounds.Equals(Value)
            End If
            If bHasChanges Then
                mvarBounds = Value
            End If
        End Set
    End Property

    <Browsable(False)> _
    Public Property DrawBounds() As Rectangle
        Get
            Return mvarDrawBounds
        End Get
        Set(ByVal Value As Rectangle)
            Dim bHasChanges As Boolean = False
            If True Then
                bHasChanges = Not mvarDrawBounds.Equals(Value)
            End If
            If bHasChanges Then
                mvarDrawBounds = Value
            End If
        End Set
    End Property

    Public Property CanBeDeleted() As Boolean
        Get
            Return mvarCanBeDeleted
        End Get
        Set(ByVal Value As Boolean)
            mvarCanBeDeleted = Value
        End Set
    End Property

    Public Property Type() As SPLevelTypeEnum
        Get
            Return mvarLevelType
        End Get
        Set(ByVal Value As SPLevelTypeEnum)
            Dim bHasChanges As Boolean = False
            If True Then
                bHasChanges = mvarLevelType <> Value
            End If
            If bHasChanges Then
                mvarLevelType = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Content serialization lets the designer persist the nodes inside the collection instead of
    ''' replacing the read-only collection itself.
    ''' </summary>
    <Category("ControlPanel"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property StartPageNodes() As StartPageNodes
        Get
            ' Creating and subscribing in one step keeps every collection this level hands out
            ' wired to the forwarding handlers below.
            If mvarSuperNodes Is Nothing Then
                mvarSuperNodes = New StartPageNodes(Me)
                AddHandler mvarSuperNodes.Clearing, AddressOf OnClearingNodes
                AddHandler mvarSuperNodes.Cleared, AddressOf OnClearedNodes
                AddHandler mvarSuperNodes.Inserting, AddressOf OnInsertingNode
                AddHandler mvarSuperNodes.Inserted, AddressOf OnInsertedNode
                AddHandler mvarSuperNodes.Removing, AddressOf OnRemovingNode
                AddHandler mvarSuperNodes.Removed, AddressOf OnRemovedNode
            End If
            Return mvarSuperNodes
        End Get
    End Property

    Public ReadOnly Property FirstLevel() As StartPageLevel
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property PreviousLevel() As StartPageLevel
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property NextLevel() As StartPageLevel
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property LastLevel() As StartPageLevel
        Get
            Return Nothing
        End Get
    End Property

    Protected Overridable Property LevelName() As String
        Get
            Return mvarLevelName
        End Get
        Set(ByVal Value As String)
            ' A change raises Caption with the value just assigned, so for this property listeners
            ' receive the new name rather than the previous one.
            If Not String.Equals(mvarLevelName, Value) Then
                mvarLevelName = Value
                OnPropertyChanged([Property].Caption, Value)
            End If
        End Set
    End Property

    Public Property IsVirtual() As Boolean
        Get
            Return mvarIsVirtual
        End Get
        Set(ByVal Value As Boolean)
            mvarIsVirtual = Value
        End Set
    End Property

    Public Property Index() As Integer
        Get
            Return mvarIndex
        End Get
        Set(ByVal Value As Integer)
            mvarIndex = Value
        End Set
    End Property

    <Browsable(False)> _
    Public Property StartPage() As StartPage
        Get
            Return mvarStartPage
        End Get
        Set(ByVal Value As StartPage)
            mvarStartPage = Value
        End Set
    End Property

    ''' <summary>
    ''' Single funnel for the event; overriding subclasses must call this base to keep
    ''' PropertyChanged firing.
    ''' </summary>
    Protected Overridable Sub OnPropertyChanged(ByVal MyProperty As [Property], ByVal MyOldValue As Object)
        RaiseEvent PropertyChanged(Me, MyProperty, MyOldValue)
    End Sub

    ''' <summary>
    ''' The clear and insert handlers add nothing beyond forwarding, passing the affected node or
    ''' Nothing as the event's object argument.
    ''' </summary>
    Protected Overridable Sub OnClearingNodes()
        OnPropertyChanged([Property].NodesClearing, Nothing)
    End Sub

    Protected Overridable Sub OnClearedNodes()
        OnPropertyChanged([Property].NodesCleared, Nothing)
    End Sub

    Protected Overridable Sub OnInsertingNode(ByVal MyIndex As Integer, ByVal MyNode As StartPageNode)
        OnPropertyChanged([Property].NodeInserting, MyNode)
    End Sub

    ''' <summary>
    ''' A node takes the StartPage value current at insertion time; reassigning StartPage later does
    ''' not touch nodes already in the collection.
    ''' </summary>
    Protected Overridable Sub OnInsertedNode(ByVal MyIndex As Integer, ByVal MyNode As StartPageNode)
        If Not MyNode Is Nothing Then
            MyNode.StartPage = Me.StartPage
            MyNode.StartPageLevel = Me
        End If
        OnPropertyChanged([Property].NodeInserted, MyNode)
    End Sub

    ''' <summary>
    ''' The back-references are cut before listeners are told, so handlers of NodeRemoving already
    ''' see the node detached from this level and page.
    ''' </summary>
    Protected Overridable Sub OnRemovingNode(ByVal MyIndex As Integer, ByVal MyNode As StartPageNode)
        If Not MyNode Is Nothing Then
            MyNode.StartPage = Nothing
            MyNode.StartPageLevel = Nothing
        End If
        OnPropertyChanged([Property].NodeRemoving, MyNode)
    End Sub

    Protected Overridable Sub OnRemovedNode(ByVal MyIndex As Integer, ByVal MyNode As StartPageNode)
        OnPropertyChanged([Property].NodeRemoved, MyNode)
    End Sub

    Public Overridable Sub InvokePaint(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal MyAbsoluteRectangle As System.Drawing.Rectangle, ByVal MyScrollPoint As System.Drawing.Point)
        Dim A1 As Integer
        A1 = 0
        If mvarBounds.Top < (0 - MyScrollPoint.Y) Then
            A1 = (MyScrollPoint.Y + mvarBounds.Top)
        Else
            A1 = mvarBounds.Height
        End If
        Return
    End Sub

    Public Overridable Function IsInAbsoluteRegion(ByVal rectangleToCheck As Rectangle) As Boolean
    End Function

    Private Function GetLevelDisplayRectangle(ByVal MyAbsoluteRectangle As Drawing.Rectangle, ByVal MyScrollPoint As System.Drawing.Point) As Rectangle
        Dim x As Integer
        Dim y As Integer
        Dim h As Integer
        x = MyAbsoluteRectangle.X
        y = MyScrollPoint.Y
        h = MyAbsoluteRectangle.Height
    End Function

    ''' <summary>
    ''' Listener signature for PropertyChanged; MyPage is the level raising it, and MyOldValue
    ''' carries the node for node events or the name for Caption.
    ''' </summary>
    Public Delegate Sub PropChangeHandler(ByVal MyPage As StartPageLevel, ByVal MyProperty As [Property], ByVal MyOldValue As Object)

    ''' <summary>
    ''' Caption comes from the LevelName setter; the other six values map one-to-one to the node
    ''' collection's Clearing, Cleared, Inserting, Inserted, Removing and Removed events.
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

End Class
