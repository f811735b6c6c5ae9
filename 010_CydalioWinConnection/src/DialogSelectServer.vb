' A modal picker lets the user browse the Windows network and choose a computer. On first
' activation it starts a worker thread that walks the mpr.dll enumeration recursively from the top
' of the network. Each record is copied out of native memory and handed to AddTreeNode through
' Invoke, so tree nodes are created on the UI thread. Each node's Tag holds an IconIndex, and
' ServerName, DomainName, the mouse handler and the OK button read it to accept only computers.
' Execute shows the form; OK, Cancel, Enter and Escape stop the worker, set mvarDialogOk and hide
' the form.
#Region "References"
Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports System.Runtime.InteropServices
#End Region

Partial Public Class DialogSelectServer
    Implements IColorSchema

#Region "API Declares"
    ''' <summary>
    ''' Declare Auto picks the ANSI or Unicode entry points by platform, which matches the LPTStr
    ''' marshalling of the NETRESOURCE strings. A handle from WNetOpenEnum is read with
    ''' WNetEnumResource and released with WNetCloseEnum, in that order.
    ''' </summary>
    Public Class Mprdll

        ''' <summary>
        ''' lpNetResource is marshalled AsAny so EnumResources can pass either Nothing, for the top
        ''' of the network, or a NETRESOURCE describing the container whose children are wanted.
        ''' </summary>
        Public Declare Auto Function WNetOpenEnum Lib "mpr.dll" (ByVal dwScope As ResourceScopes, _
            ByVal dwType As ResourceTypes, _
            ByVal dwUsage As ResourceUsages, _
            <MarshalAs(UnmanagedType.AsAny)> ByVal lpNetResource As Object, _
            ByRef lphEnum As IntPtr) As Integer

        ''' <summary>
        ''' lpcCount and lpBufferSize are in/out: the caller passes the requested count and buffer
        ''' size, and the call writes back how many NETRESOURCE records it packed at the start of
        ''' lpBuffer.
        ''' </summary>
        Public Declare Auto Function WNetEnumResource Lib "mpr.dll" (ByVal hEnum As IntPtr, _
            ByRef lpcCount As Integer, _
            ByVal lpBuffer As IntPtr, _
            ByRef lpBufferSize As Integer) As Integer

        Public Declare Auto Function WNetCloseEnum Lib "mpr.dll" (ByVal hEnum As IntPtr) As Integer

    End Class

    ''' <summary>
    ''' These are Win32 status codes from the mpr.dll calls; EnumResources tests results against
    ''' zero rather than these names, and any non-zero code, including ERROR_NO_MORE_ITEMS, ends a
    ''' level.
    ''' </summary>
    Public Enum NetworkError As Integer
        INVALID_HANDLE_VALUE = -1
        ERROR_SUCCESS = 0
        ERROR_MORE_DATA = 234
        ERROR_NO_BROWSER_SERVERS_FOUND = 6118
        ERROR_INVALID_LEVEL = 124
        ERROR_ACCESS_DENIED = 5
        ERROR_INVALID_PARAMETER = 87
        ERROR_NOT_ENOUGH_MEMORY = 8
        ERROR_NETWORK_BUSY = 54
        ERROR_BAD_NETPATH = 53
        ERROR_NO_NETWORK = 1222
        ERROR_INVALID_HANDLE_STATE = 1609
        ERROR_EXTENDED_ERROR = 1208
        ERROR_NO_MORE_ITEMS = 259
    End Enum

    ''' <summary>
    ''' Implicit values count up from 1, so GLOBALNET is 2, REMEMBERED 3, RECENT 4 and CONTEXT 5.
    ''' </summary>
    Public Enum ResourceScopes As Integer
        RESOURCE_CONNECTED = 1
        RESOURCE_GLOBALNET
        RESOURCE_REMEMBERED
        RESOURCE_RECENT
        RESOURCE_CONTEXT
    End Enum

    Public Enum ResourceTypes As Integer
        RESOURCETYPE_UNKNOWN = &HFFFF
        RESOURCETYPE_ANY = 0
        RESOURCETYPE_DISK = &H1
        RESOURCETYPE_PRINT = &H2
        RESOURCETYPE_RESERVED = &H8
    End Enum

    ''' <summary>
    ''' The flag values are single bits except ALL, which is 1 Or 2 Or 16 = 19 (&amp;H13).
    ''' </summary>
    Public Enum ResourceUsages As Integer
        RESOURCEUSAGE_CONNECTABLE = &H1
        RESOURCEUSAGE_CONTAINER = &H2
        RESOURCEUSAGE_NOLOCALDEVICE = &H4
        RESOURCEUSAGE_SIBLING = &H8
        RESOURCEUSAGE_ATTACHED = &H10
        RESOURCEUSAGE_ALL _
                                     = (RESOURCEUSAGE_CONNECTABLE Or _
                                        RESOURCEUSAGE_CONTAINER Or _
                                        RESOURCEUSAGE_ATTACHED)
    End Enum

    ''' <summary>
    ''' Values count up from 0, so DOMAIN is 1, SERVER 2, NETWORK 6 and ROOT 7. AddTreeNode compares
    ''' the member names as strings, so renaming a member changes which nodes get created.
    ''' </summary>
    Public Enum ResourceDisplayTypes As Integer
        RESOURCEDISPLAYTYPE_GENERIC = 0
        RESOURCEDISPLAYTYPE_DOMAIN
        RESOURCEDISPLAYTYPE_SERVER
        RESOURCEDISPLAYTYPE_SHARE
        RESOURCEDISPLAYTYPE_FILE
        RESOURCEDISPLAYTYPE_GROUP
        RESOURCEDISPLAYTYPE_NETWORK
        RESOURCEDISPLAYTYPE_ROOT
        RESOURCEDISPLAYTYPE_SHAREADMIN
        RESOURCEDISPLAYTYPE_DIRECTORY
        RESOURCEDISPLAYTYPE_TREE
        RESOURCEDISPLAYTYPE_NDSCONTAINER
    End Enum

    ''' <summary>
    ''' Sequential layout keeps the fields in native order: four Integer enums followed by four
    ''' string pointers. Marshal.SizeOf of this structure is the stride EnumResources uses to step
    ''' through the buffer.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayoutAttribute(System.Runtime.InteropServices.LayoutKind.Sequential)> _
    Public Structure NETRESOURCE
        Public dwScope As ResourceScopes
        Public dwType As ResourceTypes
        Public dwDisplayType As ResourceDisplayTypes
        Public dwUsage As ResourceUsages
        <MarshalAs(UnmanagedType.LPTStr)> Public lpLocalName As String
        <MarshalAs(UnmanagedType.LPTStr)> Public lpRemoteName As String
        <MarshalAs(UnmanagedType.LPTStr)> Public lpComment As String
        <MarshalAs(UnmanagedType.LPTStr)> Public lpProvider As String
    End Structure
#End Region

#Region "Delegates"
    ''' <summary>
    ''' The signature mirrors AddTreeNode so the worker can call it through Control.Invoke with a
    ''' three-element Object array. It returns the created node as Object so the recursion can
    ''' attach children to it.
    ''' </summary>
    Public Delegate Function UpdateTreeNode(ByVal Node As Object, ByVal dwDisplayType As Object, ByVal lpRemoteName As Object) As Object
#End Region

#Region "Icon Indexes"
    ''' <summary>
    ''' Values 0 to 6 follow the order in which PrepareIcons loads the icons. They serve as image
    ''' indexes and are also stored in each node's Tag.
    ''' </summary>
    Private Enum IconIndex
        icoRoot
        icoNetwork
        icoDomain
        icoComputer
        icoProperties
        icoRefresh
        icoStop
    End Enum
#End Region

    ''' <summary>
    ''' The first four values equal those of IconIndex.
    ''' </summary>
    Public Enum ResoureIcons
        icoRoot = 0
        icoNetwork
        icoDomain
        icoComputer
    End Enum

#Region "Members"
    ''' <summary>
    ''' Load sets this True and the first Activated clears it, so enumeration starts once per
    ''' showing.
    ''' </summary>
    Private mvarFirstPass As Boolean
    ''' <summary>
    ''' Only OnButtonOkClick sets this True; Load and Cancel reset it, and Execute returns it.
    ''' </summary>
    Private mvarDialogOk As Boolean
    ''' <summary>
    ''' This holds the current enumeration thread; it is replaced on each refresh and aborted and
    ''' cleared by OnButtonStop.
    ''' </summary>
    Private mvarWorkerThread As System.Threading.Thread
#End Region

#Region "Constructors"
    Public Sub New(ByVal myColorSchema As ColorSchemaEnum)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' False here; FormLoad arms it, so activation cannot start enumeration before Load has
        ' run.
        mvarFirstPass = False
        KeyPreview = True

        ColorSchema = myColorSchema

        ' Add any initialization after the InitializeComponent() call.
        PrepareIcons()
    End Sub
#End Region

#Region "Methods"

    ''' <summary>
    ''' Loads seven embedded icons into ImageList16 in a fixed order: root, network, domain,
    ''' computer, properties, refresh, stop. That order is what makes the IconIndex values valid
    ''' image indexes, so reordering these blocks would give nodes the wrong icons.
    ''' </summary>
    Private Sub PrepareIcons()
        Dim myIcon As System.Drawing.Icon
        Dim myStream As System.IO.Stream
        Dim myAssembly As System.Reflection.Assembly

        ' Clearing first keeps the indexes starting at 0 even if the list already held images.
        ImageList16.Images.Clear()

        ImageList16.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        ImageList16.ImageSize = New System.Drawing.Size(16, 16)

        ' ============================
        ' Prepare all icons
        myAssembly = System.Reflection.Assembly.GetExecutingAssembly()

        ' Root
        myStream = myAssembly.GetManifestResourceStream("Network.Root.ico")
        myIcon = New System.Drawing.Icon(myStream)
        Cydalio.Win.Controls.AlphaImagelist.AddFromImage(myIcon, ImageList16)
        myIcon.Dispose()

        ' Network
        myStream = myAssembly.GetManifestResourceStream("Network.Net.ico")
        myIcon = New System.Drawing.Icon(myStream)
        Cydalio.Win.Controls.AlphaImagelist.AddFromImage(myIcon, ImageList16)
        myIcon.Dispose()

        ' Domain
        myStream = myAssembly.GetManifestResourceStream("Network.Network.ico")
        myIcon = New System.Drawing.Icon(myStream)
        Cydalio.Win.Controls.AlphaImagelist.AddFromImage(myIcon, ImageList16)
        myIcon.Dispose()

        ' Computer
        myStream = myAssembly.GetManifestResourceStream("Network.Server.ico")
        myIcon = New System.Drawing.Icon(myStream)
        Cydalio.Win.Controls.AlphaImagelist.AddFromImage(myIcon, ImageList16)
        myIcon.Dispose()

        ' Properties
        myStream = myAssembly.GetManifestResourceStream("Network.Properties.ico")
        myIcon = New System.Drawing.Icon(myStream)
        Cydalio.Win.Controls.AlphaImagelist.AddFromImage(myIcon, ImageList16)
        myIcon.Dispose()

        ' Refresh
        myStream = myAssembly.GetManifestResourceStream("Network.Refresh.ico")
        myIcon = New System.Drawing.Icon(myStream)
        Cydalio.Win.Controls.AlphaImagelist.AddFromImage(myIcon, ImageList16)
        myIcon.Dispose()

        ' Stop
        myStream = myAssembly.GetManifestResourceStream("Network.Stop.ico")
        myIcon = New System.Drawing.Icon(myStream)
        Cydalio.Win.Controls.AlphaImagelist.AddFromImage(myIcon, ImageList16)
        myIcon.Dispose()

        ' Assign the list to the tree view
        TreeViewControl.ImageList = ImageList16

        ' In the initial state Refresh is available and Stop is off, since no worker exists yet.
        ButtonRefresh.Enabled = True
        ButtonStop.Enabled = False
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. It creates the root node through Me.Invoke, which blocks until
    ''' AddTreeNode has run on the UI thread and returned the node. It then starts the recursive
    ''' walk with Nothing as the container, meaning the top of the network.
    ''' </summary>
    Private Sub EnumerateResources()
        Dim objProc As UpdateTreeNode
        Dim strParams() As Object
        Dim objNode As Object

        ' Add the root of the network first
        objProc = AddressOf AddTreeNode

        ' ReDim (2) gives three slots, 0 to 2, filled in delegate order: parent node, display-type
        ' name, remote name.
        ReDim strParams(2)
        strParams(0) = Nothing
        strParams(1) = "RESOURCEDISPLAYTYPE_ROOT"
        strParams(2) = "Enterprise Network"

        objNode = Me.Invoke(objProc, strParams)
        ' A 60 ms pause follows each added node; for example, 50 resources add at least 3 seconds
        ' to a full walk.
        System.Threading.Thread.Sleep(60)

        EnumResources(Nothing, objNode)
    End Sub

    ''' <summary>
    ''' Walks depth-first: each call opens its own enumeration handle and 16 KB buffer for one
    ''' container and recurses into child containers before moving to the next sibling. Finally
    ''' frees the buffer and closes the handle on every exit path. A thrown exception is swallowed
    ''' here, ending only this level's remaining entries.
    ''' </summary>
    Private Sub EnumResources(ByVal myObject As Object, ByVal Node As Object)
        Dim lpNetRes As NETRESOURCE
        Dim hEnum As System.IntPtr
        Dim lpBuffer As IntPtr
        Dim objProc As UpdateTreeNode
        Dim dwCount, dwBufferSize, lpPosition, result As Integer
        Dim i As Integer
        Dim objNode As Object
        Dim strParams() As Object

        Try
            ' Initiate a network resource enumeration
            result = Mprdll.WNetOpenEnum(ResourceScopes.RESOURCE_GLOBALNET, _
                                      ResourceTypes.RESOURCETYPE_ANY, _
                                      ResourceUsages.RESOURCEUSAGE_ALL, _
                                      myObject, _
                                      hEnum)

            ' A failed open, for example with no network or access denied, leaves this branch
            ' without children; nothing has been allocated yet.
            If result <> 0 Then
                Exit Sub
            End If

            ' The buffer is allocated once per level and reused for every batch.
            dwBufferSize = 16384
            lpBuffer = Marshal.AllocHGlobal(dwBufferSize)

            Do
                ' -1 asks for as many entries as fit. The size is reset before each call because
                ' the call writes back into dwBufferSize.
                dwCount = -1 ' # of entries to enum (-1 = ALL)
                dwBufferSize = 16384
                result = Mprdll.WNetEnumResource(hEnum, dwCount, lpBuffer, dwBufferSize)

                ' The loop ends on any non-zero result, which includes the normal end code 259, or
                ' when a batch holds no entries.
                If result <> 0 Or dwCount < 1 Then
                    Exit Do
                End If

                ' Records lie back to back from the buffer start; lpPosition is a byte address
                ' advanced by one structure size per entry.
                lpPosition = lpBuffer.ToInt32()

                ' For each network resource returned, add it to the tree
                For i = 0 To dwCount - 1
                    ' PtrToStructure copies the record and turns its string pointers into managed
                    ' strings, so lpNetRes stays usable after the buffer is reused.
                    lpNetRes = CType(Marshal.PtrToStructure(New IntPtr(lpPosition), GetType(NETRESOURCE)), NETRESOURCE)

                    ' dwUsage is matched for exact equality. CONNECTABLE (1) alone, as shares
                    ' report it, is skipped, while a combined value such as CONTAINER Or ATTACHED
                    ' (18) falls to Case Else and is still added and recursed like a container.
                    Select Case lpNetRes.dwUsage
                        Case ResourceUsages.RESOURCEUSAGE_CONTAINER
                            ' Add stuff safely
                            objProc = AddressOf AddTreeNode

                            ReDim strParams(2)
                            strParams(0) = Node
                            strParams(1) = lpNetRes.dwDisplayType.ToString
                            strParams(2) = lpNetRes.lpRemoteName

                            objNode = Me.Invoke(objProc, strParams)
                            System.Threading.Thread.Sleep(60)

                            ' If the resource is expandable, recurse into the resource
                            If lpNetRes.dwDisplayType <> ResourceDisplayTypes.RESOURCEDISPLAYTYPE_SERVER Then
                                EnumResources(lpNetRes, objNode)
                            End If

                        Case ResourceUsages.RESOURCEUSAGE_CONNECTABLE, _
                             ResourceUsages.RESOURCEUSAGE_NOLOCALDEVICE, _
                             ResourceUsages.RESOURCEUSAGE_SIBLING, _
                             ResourceUsages.RESOURCEUSAGE_ATTACHED, _
                             ResourceUsages.RESOURCEUSAGE_ALL
                            ' Nothing to add

                        Case Else
                            ' Add stuff safely
                            objProc = AddressOf AddTreeNode

                            ReDim strParams(2)
                            strParams(0) = Node
                            strParams(1) = lpNetRes.dwDisplayType.ToString
                            strParams(2) = lpNetRes.lpRemoteName

                            objNode = Me.Invoke(objProc, strParams)
                            System.Threading.Thread.Sleep(60)

                            ' If the resource is expandable, recurse into the resource
                            If lpNetRes.dwDisplayType <> ResourceDisplayTypes.RESOURCEDISPLAYTYPE_SERVER Then
                                EnumResources(lpNetRes, objNode)
                            End If
                    End Select

                    ' The stride is four Integers plus four pointers; in a 32-bit process that is
                    ' 4×4 + 4×4 = 32 bytes per record.
                    lpPosition += Marshal.SizeOf(lpNetRes)
                Next
            Loop

        Catch ex As Exception
            ' Something went wrong
        Finally
            ' Free the buffer and complete the enumeration
            If lpBuffer <> IntPtr.Zero Then Marshal.FreeHGlobal(lpBuffer)
            ' Closing in Finally releases each handle opened at this level exactly once, whether
            ' the loop ended normally or by exception.
            If hEnum <> IntPtr.Zero Then result = Mprdll.WNetCloseEnum(hEnum)
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the UI thread through Invoke. The display type arrives as an enum member name. Only
    ''' ROOT, NETWORK, DOMAIN and SERVER create a node; any other type adds nothing and returns
    ''' Nothing, which then becomes the parent argument for that resource's children.
    ''' </summary>
    Private Function AddTreeNode(ByVal Node As Object, ByVal dwDisplayType As Object, ByVal lpRemoteName As Object) As Object
        Dim NewNode As System.Windows.Forms.TreeNode
        Dim strRemoteName As String
        Dim strResourceDisplayType As String

        strRemoteName = FormatResource(lpRemoteName.ToString)
        NewNode = Nothing
        strResourceDisplayType = dwDisplayType.ToString

        ' The root goes at the top level and ignores Node; the other branches cast Node to
        ' TreeNode and add beneath it.
        If strResourceDisplayType = "RESOURCEDISPLAYTYPE_ROOT" Then ' Root
            NewNode = TreeViewControl.Nodes.Add(strRemoteName)
            NewNode.ImageIndex = IconIndex.icoRoot
            NewNode.SelectedImageIndex = IconIndex.icoRoot
            ' Tag holds a boxed IconIndex, which ServerName, DomainName and the MouseDown handler
            ' DirectCast back, so a Tag must be an IconIndex or Nothing.
            NewNode.Tag = IconIndex.icoRoot

        ElseIf strResourceDisplayType = "RESOURCEDISPLAYTYPE_NETWORK" Then ' Network
            NewNode = CType(Node, System.Windows.Forms.TreeNode).Nodes.Add(strRemoteName)
            NewNode.ImageIndex = IconIndex.icoNetwork
            NewNode.SelectedImageIndex = IconIndex.icoNetwork
            NewNode.Tag = IconIndex.icoNetwork

        ElseIf strResourceDisplayType = "RESOURCEDISPLAYTYPE_DOMAIN" Then ' Domain
            NewNode = CType(Node, System.Windows.Forms.TreeNode).Nodes.Add(strRemoteName)
            NewNode.ImageIndex = IconIndex.icoDomain
            NewNode.SelectedImageIndex = IconIndex.icoDomain
            NewNode.Tag = IconIndex.icoDomain

        ElseIf strResourceDisplayType = "RESOURCEDISPLAYTYPE_SERVER" Then ' Computer
            NewNode = CType(Node, System.Windows.Forms.TreeNode).Nodes.Add(strRemoteName)
            NewNode.ImageIndex = IconIndex.icoComputer
            NewNode.SelectedImageIndex = IconIndex.icoComputer
            NewNode.Tag = IconIndex.icoComputer
        End If

        ' Expanding after every add keeps the whole tree open as it grows.
        TreeViewControl.ExpandAll()

        Return NewNode
    End Function

    ''' <summary>
    ''' Adds a node beneath a top-level node chosen by parsing lpParentName as an index; for
    ''' example, "0" picks the first root. These nodes get no image or Tag, so ServerName and the
    ''' MouseDown handler never accept them.
    ''' </summary>
    Private Sub UpdateResource(ByVal dwDisplayType As String, _
                                ByVal lpRemoteName As String, _
                                ByVal lpParentName As String)
        Dim NewNode As System.Windows.Forms.TreeNode
        Dim strResourceDisplayType As String

        lpRemoteName = FormatResource(lpRemoteName)
        strResourceDisplayType = dwDisplayType

        If strResourceDisplayType = "RESOURCEDISPLAYTYPE_ROOT" Then ' Root
            NewNode = TreeViewControl.Nodes.Add(lpRemoteName)

        ElseIf strResourceDisplayType = "RESOURCEDISPLAYTYPE_NETWORK" Then ' Network
            NewNode = TreeViewControl.Nodes(CInt(lpParentName)).Nodes.Add(lpRemoteName)

        ElseIf strResourceDisplayType = "RESOURCEDISPLAYTYPE_DOMAIN" Then ' Domain
            NewNode = TreeViewControl.Nodes(CInt(lpParentName)).Nodes.Add(lpRemoteName)

        ElseIf strResourceDisplayType = "RESOURCEDISPLAYTYPE_SERVER" Then ' Computer
            NewNode = TreeViewControl.Nodes(CInt(lpParentName)).Nodes.Add(lpRemoteName)
        End If

        TreeViewControl.ExpandAll()
    End Sub

    ''' <summary>
    ''' Removes every backslash, then trims; for example, "\\SERVER01 " becomes "SERVER01".
    ''' ServerName therefore returns a bare name.
    ''' </summary>
    Private Function FormatResource(ByVal ResourceName As String) As String
        Dim lpRemoteName As String

        lpRemoteName = Replace(ResourceName, "\", "")
        Return lpRemoteName.Trim
    End Function

    ''' <summary>
    ''' GetNodeAt matches by row, so a click anywhere on a node's row finds it. The Bounds check
    ''' narrows a hit to the node's label rectangle and returns Nothing for clicks beside it.
    ''' </summary>
    Private Function NodeHitTest(ByVal x As Integer, ByVal y As Integer) As System.Windows.Forms.TreeNode
        Dim myTreeNode As TreeNode
        Dim myRectangle As Rectangle
        Dim myPoint As Point
        Dim CheckLocation As Boolean
        Dim myNode As TreeNode

        ' Retrieve the node at the point
        myTreeNode = TreeViewControl.GetNodeAt(x, y)

        If myTreeNode IsNot Nothing Then
            myPoint = New Point
            myPoint.X = x
            myPoint.Y = y

            myRectangle = myTreeNode.Bounds
            CheckLocation = myRectangle.Contains(myPoint)

            ' If the location of the mouse pointer matches the node at the point, select the node.
            If CheckLocation Then
                myNode = myTreeNode
            Else
                myNode = Nothing
            End If
        Else
            myNode = Nothing
        End If

        ' Nothing = the point is not over a TreeNode or the tree is empty.
        Return myNode
    End Function

#End Region

#Region "Properties"

    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    ''' <summary>
    ''' Shows the dialog modally and returns DialogOk once Accept or Cancel hides it.
    ''' </summary>
    Public Function Execute() As Boolean
        ' The ShowDialog result is not used; the outcome comes from mvarDialogOk, which OK or
        ' Cancel sets before Hide ends the modal loop.
        Me.ShowDialog()
        Return mvarDialogOk
    End Function

    ''' <summary>
    ''' Returns the selected node's text only when its Tag is icoComputer; any other selection, or
    ''' none, gives an empty string.
    ''' </summary>
    Public ReadOnly Property ServerName() As String
        Get
            If TreeViewControl.SelectedNode Is Nothing Then
                ServerName = String.Empty
            ElseIf TreeViewControl.SelectedNode.Tag Is Nothing Then
                ServerName = String.Empty
            ElseIf DirectCast(TreeViewControl.SelectedNode.Tag, IconIndex) = IconIndex.icoComputer Then
                ServerName = TreeViewControl.SelectedNode.Text
            Else
                ServerName = String.Empty
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the parent's text when the parent is tagged icoDomain. For example, a computer under
    ''' a domain node yields that domain, while a computer under a network node yields an empty
    ''' string.
    ''' </summary>
    Public ReadOnly Property DomainName() As String
        Get
            If TreeViewControl.SelectedNode Is Nothing Then
                DomainName = String.Empty
            ElseIf TreeViewControl.SelectedNode.Tag Is Nothing Then
                DomainName = String.Empty
            ElseIf TreeViewControl.SelectedNode.Parent Is Nothing Then
                DomainName = String.Empty
            ElseIf DirectCast(TreeViewControl.SelectedNode.Parent.Tag, IconIndex) = IconIndex.icoDomain Then
                DomainName = TreeViewControl.SelectedNode.Parent.Text
            Else
                DomainName = String.Empty
            End If
        End Get
    End Property

    ''' <summary>
    ''' The getter maps any unlisted VisualStyle to Office2007Blue; the setter leaves VisualStyle
    ''' unchanged for an unlisted ColorSchemaEnum value.
    ''' </summary>
    Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            Select Case VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Custom
                    ColorSchema = ColorSchemaEnum.Custom
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    ColorSchema = ColorSchemaEnum.Office2007Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    ColorSchema = ColorSchemaEnum.Office2007Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    ColorSchema = ColorSchemaEnum.Office2007Silver
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    ColorSchema = ColorSchemaEnum.Office2010Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    ColorSchema = ColorSchemaEnum.Office2010Black
                Case Else
                    ColorSchema = ColorSchemaEnum.Office2007Blue
            End Select
        End Get
        Set(ByVal MyValue As ColorSchemaEnum)
            Select Case MyValue
                Case ColorSchemaEnum.Office2007Blue
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                Case ColorSchemaEnum.Office2007Black
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                Case ColorSchemaEnum.Custom
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Custom
                Case ColorSchemaEnum.Office2010Blue
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                Case ColorSchemaEnum.Office2010Black
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
                Case ColorSchemaEnum.Office2007Silver
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
            End Select
        End Set
    End Property
#End Region

#Region "Events"

#Region "Control Events"

    Private Sub TreeViewControl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) _
                Handles TreeViewControl.DoubleClick
        ' An empty ServerName means the selection is not a computer, so the double-click is
        ' ignored; otherwise it takes the same path as the OK button.
        If String.IsNullOrEmpty(ServerName) Then
            Exit Sub
        End If

        OnButtonOkClick(Nothing, EventArgs.Empty)
    End Sub


    Private Sub tvNetworkBrowser_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
                    Handles TreeViewControl.MouseDown
        Dim t As System.Windows.Forms.TreeView
        Dim myTreeNode As TreeNode

        Try
            ' OK is disabled on every press and enabled again only when the press lands on a
            ' computer label. A press on empty space leaves the selection unchanged but OK off.
            ButtonOK.Enabled = False

            t = CType(sender, System.Windows.Forms.TreeView)

            If Not (t Is Nothing) Then
                myTreeNode = NodeHitTest(e.X, e.Y)

                If Not (myTreeNode Is Nothing) Then

                    If Not (myTreeNode.Tag Is Nothing) Then
                        TreeViewControl.SelectedNode = myTreeNode

                        Select Case DirectCast(myTreeNode.Tag, IconIndex)
                            Case IconIndex.icoRoot
                            Case IconIndex.icoNetwork
                            Case IconIndex.icoDomain
                            Case IconIndex.icoComputer
                                ' Only computers can be accepted
                                ButtonOK.Enabled = True
                        End Select

                    End If
                End If
            End If

        Catch ex As Exception
            ' Ignore
        End Try

    End Sub

    Private Sub OnButtonOkClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Try
            ' Stopping the worker first means enumeration has ended before the flag is set and the
            ' form is hidden.
            OnButtonStop(Nothing, EventArgs.Empty)

            mvarDialogOk = True

            Me.Hide()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub OnButtonCancelClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Try
            OnButtonStop(Nothing, EventArgs.Empty)

            mvarDialogOk = False

            Me.Hide()

        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Button Events"

    ''' <summary>
    ''' Aborts the worker only while it is alive and then clears the field, so calling this with no
    ''' worker does nothing.
    ''' </summary>
    Private Sub OnButtonStop(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonStop.Click
        ' Stop anything
        Try
            If mvarWorkerThread IsNot Nothing Then
                ' Abort thread and clean up
                If mvarWorkerThread.IsAlive Then
                    mvarWorkerThread.Abort()
                End If
                mvarWorkerThread = Nothing
            End If

        Catch ex As System.Threading.ThreadAbortException

        End Try
    End Sub

    Private Sub OnButtonRefresh(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRefresh.Click
        ' Enumerate all machines on the network
        TreeViewControl.Nodes.Clear()

        ButtonOK.Enabled = False
        ButtonStop.Enabled = True

        ' The previous worker is stopped before a new one is created, so mvarWorkerThread only
        ' ever refers to the latest enumeration.
        OnButtonStop(Nothing, EventArgs.Empty)

        mvarWorkerThread = New System.Threading.Thread(AddressOf EnumerateResources)
        mvarWorkerThread.Start()
    End Sub

    Private Sub OnButtonHelpClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
    End Sub
#End Region

#Region "Form Events"

    Private Sub FormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Initialize the selection
        mvarDialogOk = False

        mvarFirstPass = True
    End Sub

    ''' <summary>
    ''' Activated fires each time the form gains focus; the first-pass flag limits enumeration to
    ''' the first activation after Load.
    ''' </summary>
    Private Sub OnMeActivated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim firstpass As Boolean

        firstpass = mvarFirstPass

        If firstpass Then
            KeyPreview = True
            mvarFirstPass = False

            ' Refresh() here is the form repaint, not the refresh button, so the form is painted
            ' before the worker starts.
            Refresh()

            OnButtonRefresh(Nothing, EventArgs.Empty)
        End If

    End Sub

    ''' <summary>
    ''' KeyPreview lets the form see keys before the tree does. Enter accepts only while OK is
    ''' enabled, and Escape cancels.
    ''' </summary>
    Private Sub OnMeKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Enter AndAlso ButtonOK.Enabled Then
            OnButtonOkClick(Nothing, EventArgs.Empty)

        ElseIf e.KeyCode = System.Windows.Forms.Keys.Escape Then
            OnButtonCancelClick(Nothing, EventArgs.Empty)
        End If
    End Sub


    ''' <summary>
    ''' This handler is also attached to Me.KeyDown, so each key press reaches both handlers. It
    ''' maps Enter and Escape the same way, and F1 goes to the help handler, whose body is empty.
    ''' </summary>
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim Enter As Boolean
        Dim KeyNumber As System.Windows.Forms.Keys

        KeyNumber = e.KeyCode

        Enter = KeyNumber = System.Windows.Forms.Keys.Enter

        If Enter Then
            If Not ButtonOK.Enabled Then
                Exit Sub
            End If

            OnButtonOkClick(Nothing, EventArgs.Empty)

        ElseIf KeyNumber = System.Windows.Forms.Keys.Escape Then
            OnButtonCancelClick(Nothing, EventArgs.Empty)

        ElseIf KeyNumber = System.Windows.Forms.Keys.F1 Then
            OnButtonHelpClick(Nothing, EventArgs.Empty)
        End If

    End Sub


#End Region

#End Region

End Class
