' Provides the design-time behaviour of a SmartPanelViewer: it creates and removes SmartPanel
' children and passes mouse input over them to the viewer. Initialize stores the viewer and
' subscribes to the designer's selection and component-removal events, and Dispose detaches those
' same handlers. Every change to the viewer's SmartPanels collection is wrapped in
' OnComponentChanging/OnComponentChanged so the designer records it. GetHitTest and WndProc
' together send mouse messages that land on a panel to the viewer's DoMouseMove/DoMouseDown
' instead of the default designer handling.
Option Explicit On 

Imports System
Imports System.Collections
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports System.Drawing
Imports System.Drawing.Design
Imports Microsoft.VisualBasic


Friend Class SmartPanelDesigner
       Inherits ControlDesigner

       ''' <summary>
       ''' Holds the component given to Initialize; every other member casts it back to
       ''' SmartPanelViewer, so Initialize must run before them.
       ''' </summary>
       Private mvarOwner As Object

       Public Sub New()
           MyBase.New()
       End Sub
	
	Public Overrides Sub Initialize(ByVal component As System.ComponentModel.IComponent)
           Dim oCCS As IComponentChangeService
           Dim oSelectionService As ISelectionService

           MyBase.Initialize(component)

           ' The cast throws if this designer is attached to anything other than a
           ' SmartPanelViewer.
           mvarOwner = CType(component, SmartPanelViewer)

           oSelectionService = CType(GetService(GetType(ISelectionService)), ISelectionService)
           oCCS = CType(GetService(GetType(IComponentChangeService)), IComponentChangeService)
           ' Dispose looks these two services up again to remove exactly these handlers.
           AddHandler oSelectionService.SelectionChanged, AddressOf OnSelectionChanged
           AddHandler oCCS.ComponentRemoving, AddressOf OnComponentRemoving
       End Sub

       Private Sub OnSelectionChanged(ByVal sender As Object, e As System.EventArgs)
           ' Passes the EventArgs through to the viewer unchanged; the sender is not forwarded.
           CType(mvarOwner, SmartPanelViewer).OnSelectionChanged(e)
       End Sub

       Private Sub OnComponentRemoving(ByVal sender As Object, e As System.ComponentModel.Design.ComponentEventArgs)
           Dim ocCS As IComponentChangeService
           Dim oDH As IDesignerHost

           Dim lngI As Int32
           Dim oPanel As SmartPanel

           Dim blnOwnComponent As Boolean

           ocCS = CType(GetService(GetType(IComponentChangeService)), IComponentChangeService)
           oDH = CType(GetService(GetType(IDesignerHost)), IDesignerHost)

           ' Handles two cases: one of this viewer's own panels being deleted on its own, or the
           ' viewer itself being deleted. A panel that belongs to another viewer fails the
           ' Contains test, is not the owner either, and is left alone.
           If (TypeOf e.Component Is SmartPanel) = True Then
               '-- Check if the SmartPanel is contained inside the control
               oPanel = CType(e.Component, SmartPanel)

               blnOwnComponent = CType(mvarOwner, SmartPanelViewer).SmartPanels.Contains(oPanel)

               If (blnOwnComponent = True) Then
                   ocCS.OnComponentChanging(mvarOwner, Nothing)

                   CType(mvarOwner, SmartPanelViewer).SmartPanels.Remove(oPanel)

                   ocCS.OnComponentChanged(mvarOwner, Nothing, Nothing, Nothing)

                   Exit Sub
               End If
           End If

           ' Walks from Count - 1 down to 0 so removing an item never shifts the indexes still to
           ' be visited; with 3 panels the loop visits 2, 1, 0.
           If (e.Component Is mvarOwner) Then

               '-- Component being removed is the SmartPanelViewer.

               For lngI = (CType(mvarOwner, SmartPanelViewer).SmartPanels.Count - 1) To 0 Step -1
                   oPanel = CType(CType(mvarOwner, SmartPanelViewer).SmartPanels(lngI), SmartPanel)

                   ocCS.OnComponentChanging(mvarOwner, Nothing)

                   CType(mvarOwner, SmartPanelViewer).SmartPanels.Remove(oPanel)

                   ' The panel has already left SmartPanels, so if destroying it raises
                   ' ComponentRemoving for it again, the Contains check above is False and it is
                   ' not removed twice.
                   oDH.DestroyComponent(oPanel)

                   ocCS.OnComponentChanged(mvarOwner, Nothing, Nothing, Nothing)
               Next
           End If
       End Sub

	''' <summary>
	''' Looks the services up again before the base Dispose runs, so the handlers added in
	''' Initialize can be detached.
	''' </summary>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
           Dim oSelectionService As ISelectionService
           Dim oCCS As IComponentChangeService

           oSelectionService = CType(GetService(GetType(ISelectionService)), ISelectionService)
           oCCS = CType(GetService(GetType(IComponentChangeService)), IComponentChangeService)
           RemoveHandler oSelectionService.SelectionChanged, AddressOf OnSelectionChanged
           RemoveHandler oCCS.ComponentRemoving, AddressOf OnComponentRemoving

           MyBase.Dispose(disposing)
       End Sub

       ''' <summary>
       ''' Returns the viewer's live collection, so designer operations on the viewer, such as copy,
       ''' also carry its panels.
       ''' </summary>
       Public Overrides ReadOnly Property AssociatedComponents() As System.Collections.ICollection
           Get
               '-- Get the components whose lifetime should be tied to the lifetime of the container 

               Return DirectCast(mvarOwner, SmartPanelViewer).SmartPanels
           End Get
       End Property

       ''' <summary>
       ''' Builds a new collection on each read, holding the single "Add Panel" verb, which runs
       ''' OnAddTab.
       ''' </summary>
       Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
           Get
               Dim m_designerVerbs As DesignerVerbCollection

               m_designerVerbs = New DesignerVerbCollection
               m_designerVerbs.Add(New DesignerVerb("&Add Panel", AddressOf OnAddTab))

               Return m_designerVerbs
           End Get
       End Property

       Private Sub OnAddTab(ByVal sender As Object, e As EventArgs)
           Dim dt As DesignerTransaction
           Dim host As IDesignerHost = DirectCast(GetService(GetType(IDesignerHost)), IDesignerHost)
           Dim cc As IComponentChangeService = CType(GetService(GetType(IComponentChangeService)), IComponentChangeService)

           Dim panel As SmartPanel

           ' The transaction groups creating the panel and adding it to the collection into one
           ' designer action, committed at the end.
           dt = host.CreateTransaction("Add Button")

           panel = CType(host.CreateComponent(GetType(SmartPanel)), SmartPanel)

           cc.OnComponentChanging(mvarOwner, Nothing)

           CType(mvarOwner, SmartPanelViewer).SmartPanels.Add(panel)

           cc.OnComponentChanged(mvarOwner, Nothing, Nothing, Nothing)

           dt.Commit()
       End Sub

       ''' <summary>
       ''' Receives screen coordinates and converts them to the viewer's client area before testing
       ''' each panel's Bounds; True means the viewer, not the designer, handles the mouse at that
       ''' point.
       ''' </summary>
       Protected Overrides Function GetHitTest(ByVal point As Point) As Boolean

           '-- See if the point hits on a SmartPanel's boundaries

           Dim rct As Rectangle

           point = CType(mvarOwner, SmartPanelViewer).PointToClient(point)

           For Each oPanel As SmartPanel In CType(mvarOwner, SmartPanelViewer).SmartPanels

               rct = oPanel.Bounds

               If (rct.Contains(point) = True) Then
                   Return True
               End If
           Next oPanel

           Return False

       End Function

       Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

           Const WM_MOUSEMOVE As Integer = 512 'Mouse move
           Const WM_LBUTTONDOWN As Integer = 513 'Left mouse button down

           Dim intCoord As Integer
           Dim ptClient As Point
           Dim ptScreen As Point
           Dim intId As IntPtr

           Dim blnMouseDown As Boolean

           Select Case m.Msg
               Case WM_MOUSEMOVE

                   intId = m.LParam
                   intCoord = intId.ToInt32
                   ' LParam carries x in its low 16 bits and y in its high 16 bits; for x=10, y=20
                   ' it is 1310730, and Mod gives 10 while \ gives 20.
                   ptClient = New Point((intCoord Mod 65536), (intCoord \ 65536))

                   ' Converted to screen coordinates because GetHitTest expects them and converts
                   ' back to client coordinates itself.
                   ptScreen = DirectCast(mvarOwner, SmartPanelViewer).PointToScreen(ptClient)

                   If (Me.GetHitTest(ptScreen) = True) Then
                       '-- Check the win constant to see if we have a mouse left button
                       '-- down while moving the mouse
                       intId = m.WParam
                       ' WParam holds the key-state flags; only an exact value of 1 counts as the
                       ' left button, so any other flag combination is passed as
                       ' MouseButtons.None.
                       blnMouseDown = (intId.ToInt32 = 1)

                       If (blnMouseDown = True) Then
                           CType(mvarOwner, SmartPanelViewer).DoMouseMove(New MouseEventArgs(MouseButtons.Left, 1, ptClient.X, _
                               ptClient.Y, 0))
                       Else
                           CType(mvarOwner, SmartPanelViewer).DoMouseMove(New MouseEventArgs(MouseButtons.None, 1, ptClient.X, _
                               ptClient.Y, 0))
                       End If
                   Else
                       ' Points outside every panel get the default designer handling, such as
                       ' selecting or dragging the viewer.
                       MyBase.WndProc(m)
                   End If

               Case WM_LBUTTONDOWN
                   '-- Simulate mouse down event
                   intId = m.LParam
                   intCoord = intId.ToInt32
                   ' Decodes the coordinates the same way as WM_MOUSEMOVE.
                   ptClient = New Point((intCoord Mod 65536), (intCoord \ 65536))

                   ptScreen = DirectCast(mvarOwner, SmartPanelViewer).PointToScreen(ptClient)

                   If (Me.GetHitTest(ptScreen) = True) Then
                       intId = m.WParam
                       blnMouseDown = (intId.ToInt32 = 1)

                       If (blnMouseDown = True) Then
                           CType(mvarOwner, SmartPanelViewer).DoMouseDown(New MouseEventArgs(MouseButtons.Left, 1, ptClient.X, ptClient.Y, 0))
                       Else
                           CType(mvarOwner, SmartPanelViewer).DoMouseDown(New MouseEventArgs(MouseButtons.None, 1, ptClient.X, ptClient.Y, 0))
                       End If
                   Else
                       MyBase.WndProc(m)
                   End If

               Case Else

                   ' All other messages go unchanged to the base designer.
                   MyBase.WndProc(m)

           End Select

       End Sub
   End Class
