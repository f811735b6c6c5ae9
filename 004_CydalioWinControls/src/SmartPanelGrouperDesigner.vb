' Design-time behaviour for SmartPanelGrouper: Initialize subscribes to the host's selection and
' component-removing events, and Dispose unsubscribes them. The removal handler keeps the
' grouper's SmartPanelGroups and each viewer's SmartPanels lists in step with components deleted
' on the design surface, wrapping each edit in change notifications. A designer verb creates new
' viewers inside a transaction. Hit testing and WndProc hand mouse moves and left clicks over any
' viewer's bounds to the grouper instead of the default designer handling.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design

Friend Class SmartPanelGrouperDesigner
	Inherits ControlDesigner

    ''' <summary>
    ''' Set in Initialize and cast back to SmartPanelGrouper by every other member, so those members
    ''' assume Initialize has already run.
    ''' </summary>
    Private mvarOwner As Object

#Region "Designer Implementation"
	Sub New()
		MyBase.New()

	End Sub

	Public Overrides Sub Initialize(ByVal component As IComponent)
		MyBase.Initialize(component)

		' The cast throws InvalidCastException if this designer is attached to any other component
		' type.
		Me.mvarOwner = CType(component, SmartPanelGrouper)

		'Hook Change and Selection Events of Designer
		Dim designerSelectionService As ISelectionService = CType(Me.GetService(GetType(ISelectionService)), ISelectionService)
		Dim cs As IComponentChangeService = CType(Me.GetService(GetType(IComponentChangeService)), IComponentChangeService)
		' Both subscriptions must be removed with the same delegates in Dispose, or the services
		' keep calling into a disposed designer.
		AddHandler designerSelectionService.SelectionChanged, AddressOf Me.OnSelectionChanged
		AddHandler cs.ComponentRemoving, New System.ComponentModel.Design.ComponentEventHandler(AddressOf OnComponentRemoving)

    End Sub
    Private Sub OnSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        CType(mvarOwner, SmartPanelGrouper).OnSelectionChanged(e)
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and return after the first removal: a SmartPanel leaves its
    ''' viewer's list, a viewer leaves the grouper's list, and only removing the grouper itself
    ''' destroys all its viewers.
    ''' </summary>
    Private Sub OnComponentRemoving(ByVal sender As Object, ByVal e As ComponentEventArgs)
        Dim cs As IComponentChangeService = CType(Me.GetService(GetType(IComponentChangeService)), IComponentChangeService)
        Dim designerHost As IDesignerHost = CType(Me.GetService(GetType(IDesignerHost)), IDesignerHost)

        If TypeOf e.Component Is SmartPanel Then
            Dim cp As SmartPanel = CType(e.Component, SmartPanel)
            Dim vp As SmartPanelViewer = cp.SmartPanelViewer

            ' The Contains test means a panel no longer listed produces no change notification.
            If vp.SmartPanels.Contains(cp) Then
                ' The Changing/Changed pair around the edit lets the host record the collection
                ' change for undo and code serialization.
                cs.OnComponentChanging(vp, Nothing)
                vp.SmartPanels.Remove(cp)
                cs.OnComponentChanged(vp, Nothing, Nothing, Nothing)
                Return
            End If
        End If

        If TypeOf e.Component Is SmartPanelViewer Then
            Dim vp As SmartPanelViewer = CType(e.Component, SmartPanelViewer)

            If CType(mvarOwner, SmartPanelGrouper).SmartPanelGroups.Contains(vp) Then
                cs.OnComponentChanging(mvarOwner, Nothing)
                CType(mvarOwner, SmartPanelGrouper).SmartPanelGroups.Remove(vp)
                cs.OnComponentChanged(mvarOwner, Nothing, Nothing, Nothing)
                Return
            End If
        End If

        If e.Component Is mvarOwner Then
            Dim i As Integer
            Dim vp As SmartPanelViewer

            ' Walks backwards so removals never shift an unvisited item; with three viewers the
            ' indices visited are 2, 1, 0.
            For i = CType(mvarOwner, SmartPanelGrouper).SmartPanelGroups.Count - 1 To 0 Step -1
                vp = CType(CType(mvarOwner, SmartPanelGrouper).SmartPanelGroups(i), SmartPanelViewer)

                cs.OnComponentChanging(mvarOwner, Nothing)
                CType(mvarOwner, SmartPanelGrouper).SmartPanelGroups.Remove(vp)
                ' The viewer has already left SmartPanelGroups, so the nested removing event for
                ' it matches no branch and changes nothing.
                designerHost.DestroyComponent(vp)
                cs.OnComponentChanged(mvarOwner, Nothing, Nothing, Nothing)
            Next
        End If

    End Sub

	''' <summary>
	''' Undoes the two subscriptions made in Initialize before base disposal.
	''' </summary>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Dim selectionService As ISelectionService = CType(Me.GetService(GetType(ISelectionService)), ISelectionService)
		Dim cs As IComponentChangeService = CType(Me.GetService(GetType(IComponentChangeService)), IComponentChangeService)

		RemoveHandler selectionService.SelectionChanged, AddressOf Me.OnSelectionChanged
		RemoveHandler cs.ComponentRemoving, AddressOf Me.OnComponentRemoving

		MyBase.Dispose(disposing)

    End Sub
	''' <summary>
	''' Listing the viewers lets designer operations such as copy or delete carry them along with
	''' the grouper.
	''' </summary>
	Public Overrides ReadOnly Property AssociatedComponents() As ICollection
		Get
			Return CType(mvarOwner, SmartPanelGrouper).SmartPanelGroups
		End Get
	End Property
	Public Overrides ReadOnly Property Verbs() As DesignerVerbCollection
		Get
			Dim actionVerbs As New DesignerVerbCollection()
			actionVerbs.Add(New DesignerVerb("&Add Panel Viewer", New EventHandler(AddressOf Me.OnAddTab)))


			Return actionVerbs
		End Get
	End Property
#End Region

#Region "Add SmartPanelViewer"

    ''' <summary>
    ''' Creating through the host sites and names the viewer in the container; the transaction makes
    ''' creation plus list addition a single undo step.
    ''' </summary>
    Private Sub OnAddTab(ByVal sender As Object, ByVal e As EventArgs)

        Dim designerHost As IDesignerHost = CType(GetService(GetType(IDesignerHost)), IDesignerHost)
        Dim cs As IComponentChangeService = CType(GetService(GetType(IComponentChangeService)), IComponentChangeService)
        Dim designerTransaction As DesignerTransaction = designerHost.CreateTransaction("Add Button")

        Dim newpanelviewer As SmartPanelViewer = CType(designerHost.CreateComponent(GetType(SmartPanelViewer)), SmartPanelViewer)

        cs.OnComponentChanging(mvarOwner, Nothing)
        CType(mvarOwner, SmartPanelGrouper).SmartPanelGroups.Add(newpanelviewer)
        cs.OnComponentChanged(mvarOwner, Nothing, Nothing, Nothing)

        designerTransaction.Commit()
    End Sub


#End Region

#Region "Hit Testing"
	''' <summary>
	''' Expects screen coordinates and converts them to client space; returns True only when the
	''' point lies inside some viewer's Bounds, and False for an empty list.
	''' </summary>
	Protected Overrides Function GetHitTest(ByVal point As Point) As Boolean

		point = CType(mvarOwner, SmartPanelGrouper).PointToClient(point)

		Dim vp As SmartPanelViewer
		For Each vp In CType(mvarOwner, SmartPanelGrouper).SmartPanelGroups
			Dim rc As Rectangle = vp.Bounds
			If rc.Contains(point) = True Then
				Return True
			End If
		Next

		Return False
	End Function
#End Region

#Region "Subclass"

	Protected Overrides Sub WndProc(ByRef m As Message)

		' We need to trap windows messages that would normally
		' be trapped by the SmartPanel tab control.
		Dim nOld As Integer
		Dim pt As Point
		Dim ptScreen As Point
		Select Case m.Msg
			Case &H200 'WM_MOUSEMOVE
				Dim lParam As IntPtr = m.LParam
				nOld = lParam.ToInt32()
				' The low word of lParam is x and the high word is y: 1310770 gives 1310770 Mod
				' 65536 = 50 and 1310770 \ 65536 = 20, so the point is (50, 20).
				pt = New Point(nOld Mod 65536, nOld \ 65536)
				' Converted to screen space because GetHitTest converts back to client space.
				ptScreen = CType(mvarOwner, SmartPanelGrouper).PointToScreen(pt)

				Dim bCapture As Boolean = GetHitTest(ptScreen)
				If bCapture = True Then
					Dim wParam As IntPtr = m.WParam
					' Only a wParam exactly equal to 1 counts as a left-button drag; any other
					' key-state value is reported as no button.
					Dim bDown As Boolean = (wParam.ToInt32() = 1)
					If bDown = True Then
						CType(mvarOwner, SmartPanelGrouper).DoMouseMove(New MouseEventArgs(MouseButtons.Left, 1, pt.X, pt.Y, 0))
					Else
						CType(mvarOwner, SmartPanelGrouper).DoMouseMove(New MouseEventArgs(MouseButtons.None, 1, pt.X, pt.Y, 0))
					End If
					' Returning without calling the base keeps the designer from also acting on
					' this message.
					Exit Sub
				Else
					MyBase.WndProc(m)
					Exit Sub
				End If

			Case &H201 'WM_LBUTTONDOWN
				Dim lParam As IntPtr = m.LParam
				nOld = lParam.ToInt32()
				pt = New Point(nOld Mod 65536, nOld \ 65536)
				ptScreen = CType(mvarOwner, SmartPanelGrouper).PointToScreen(pt)

				Dim bCapture As Boolean = GetHitTest(ptScreen)

				If bCapture = True Then
					Dim wParam As IntPtr = m.WParam
					' Only bit 1 is tested, so a left click held with modifier keys still counts
					' as pressed.
					Dim bDown As Boolean = ((wParam.ToInt32() And 1) = 1)
					If bDown = True Then
						CType(mvarOwner, SmartPanelGrouper).DoMouseDown(New MouseEventArgs(MouseButtons.Left, 1, pt.X, pt.Y, 0))
					Else
						CType(mvarOwner, SmartPanelGrouper).DoMouseMove(New MouseEventArgs(MouseButtons.None, 1, pt.X, pt.Y, 0))
					End If
					Exit Sub
				Else
					MyBase.WndProc(m)
					Exit Sub
				End If

			' Every other message gets the default designer handling.
			Case Else
				MyBase.WndProc(m)
		End Select

	End Sub

#End Region

End Class
