' Design-time support for a CPTabBase control. It listens to the host's selection and removal
' events and keeps the owner's page collection in step when a page or the control itself is
' deleted. It offers an "Add Tab" verb that creates a page inside a transaction. It also sends
' mouse messages over tab headers to the owner, so tabs respond to clicks in the designer.
' Initialize must run before the other members, because they all use the owner it stores.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design

Friend Class CPTabControlDesigner
    Inherits ControlDesigner
    Private mvarOwner As CPTabBase

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub Initialize(ByVal component As System.ComponentModel.IComponent)
        Dim edsSvc As IComponentChangeService
        Dim selSvc As ISelectionService

        MyBase.Initialize(component)
        ' The component is kept as the owner. The implicit conversion expects a CPTabBase.
        mvarOwner = component

        selSvc = GetService(GetType(ISelectionService))
        edsSvc = GetService(GetType(IComponentChangeService))
        ' These handlers run for the designer's lifetime, and Dispose detaches the same pair.
        AddHandler selSvc.SelectionChanged, New EventHandler(AddressOf OnSelectionChanged)
        AddHandler edsSvc.ComponentRemoving, New ComponentEventHandler(AddressOf OnComponentRemoving)
    End Sub

    Private Sub OnSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        mvarOwner.OnSelectionChanged(e)
    End Sub

    Private Sub OnComponentRemoving(ByVal sender As Object, ByVal e As ComponentEventArgs)
        Dim edsSvc As IComponentChangeService
        Dim dhSvc As IDesignerHost
        Dim i As Integer
        Dim PageObject As CPTabPage

        edsSvc = GetService(GetType(IComponentChangeService))
        dhSvc = GetService(GetType(IDesignerHost))

        ' Deleting one page only takes it out of the owner's collection. The changing/changed pair
        ' lets the host record the edit for undo and serialization. Exit Sub skips the owner check
        ' below.
        If TypeOf e.Component Is CPTabPage Then
            PageObject = e.Component
            If mvarOwner.CPTabPages.Contains(PageObject) Then
                edsSvc.OnComponentChanging(mvarOwner, Nothing)
                mvarOwner.CPTabPages.Remove(PageObject)
                edsSvc.OnComponentChanged(mvarOwner, Nothing, Nothing, Nothing)
                Exit Sub
            End If
        End If

        ' When the owner itself is deleted, each page is removed and destroyed as well. The loop
        ' runs backwards so that removing item i does not shift the indices still to visit; with
        ' three pages it handles 2, 1, then 0.
        If e.Component Is mvarOwner Then
            For i = mvarOwner.CPTabPages.Count - 1 To 0 Step -1
                PageObject = mvarOwner.CPTabPages.Item(i)
                edsSvc.OnComponentChanging(mvarOwner, Nothing)
                mvarOwner.CPTabPages.Remove(PageObject)
                dhSvc.DestroyComponent(PageObject)
                edsSvc.OnComponentChanged(mvarOwner, Nothing, Nothing, Nothing)
            Next i
        End If
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Dim edsSvc As IComponentChangeService
        Dim selSvc As ISelectionService

        selSvc = GetService(GetType(ISelectionService))
        edsSvc = GetService(GetType(IComponentChangeService))

        RemoveHandler selSvc.SelectionChanged, New EventHandler(AddressOf OnSelectionChanged)
        RemoveHandler edsSvc.ComponentRemoving, New ComponentEventHandler(AddressOf OnComponentRemoving)

        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Exposing the pages makes the designer treat them as parts of the owner.
    ''' </summary>
    Public Overrides ReadOnly Property AssociatedComponents() As System.Collections.ICollection
        Get
            Return mvarOwner.CPTabPages
        End Get
    End Property

    Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
        Get
            Dim myActions As New DesignerVerbCollection
            myActions.Add(New DesignerVerb("&Add Tab", AddressOf OnAddTab))
            Return myActions
        End Get
    End Property

    Private Sub OnAddTab(ByVal sender As Object, ByVal e As EventArgs)
        Dim newTab As CPTabPage
        Dim edsSvc As IComponentChangeService
        Dim trans As DesignerTransaction
        Dim dhSvc As IDesignerHost

        dhSvc = GetService(GetType(IDesignerHost))
        edsSvc = GetService(GetType(IComponentChangeService))

        ' The transaction groups page creation and insertion into a single undoable step.
        trans = dhSvc.CreateTransaction("Add Button")

        ' CreateComponent registers the page with the host, so the page is named and serialized
        ' like any other component.
        newTab = dhSvc.CreateComponent(GetType(CPTabPage))
        edsSvc.OnComponentChanging(mvarOwner, Nothing)

        mvarOwner.CPTabPages.Add(newTab)
        edsSvc.OnComponentChanged(mvarOwner, Nothing, Nothing, Nothing)

        trans.Commit()
    End Sub

    ''' <summary>
    ''' The point arrives in screen coordinates and is converted so it can be compared with each
    ''' page's DrawBounds. True tells the designer to let the control handle the mouse instead of
    ''' selecting or dragging.
    ''' </summary>
    Protected Overrides Function GetHitTest(ByVal point As Point) As Boolean
        point = mvarOwner.PointToClient(point)
        Dim PageObject As CPTabPage
        Dim bounds As Rectangle
        For Each PageObject In mvarOwner.CPTabPages
            bounds = PageObject.DrawBounds
            If bounds.Contains(point) Then
                Return True
            End If
        Next
        Return False
    End Function

    Protected Overrides Sub WndProc(ByRef m As Message)
        Dim value As Integer
        Dim pnt As Point
        Dim screenPnt As Point
        Dim ptrValue As System.IntPtr

        Select Case m.Msg
            Case &H200 'WM_MOUSEMOVE
                ptrValue = m.LParam
                value = ptrValue.ToInt32
                ' LParam holds x in its low 16 bits and y in its high 16 bits. For example,
                ' 20*65536+50 gives X 50 and Y 20. The point is converted to screen coordinates
                ' because GetHitTest expects them.
                pnt = New Point(value Mod 65536, value \ 65536)
                screenPnt = mvarOwner.PointToScreen(pnt)
                If GetHitTest(screenPnt) Then
                    ptrValue = m.WParam
                    ' WParam 1 means only the left button is held. Any other value is reported as
                    ' no button.
                    If ptrValue.ToInt32() = 1 Then
                        mvarOwner.DoMouseMove(New MouseEventArgs(MouseButtons.Left, 1, pnt.X, pnt.Y, 0))
                    Else
                        mvarOwner.DoMouseMove(New MouseEventArgs(MouseButtons.None, 1, pnt.X, pnt.Y, 0))
                    End If
                Else
                    ' Outside every tab header, the designer's normal mouse handling applies.
                    MyBase.WndProc(m)
                End If
            Case &H201 'WM_LBUTTONDOWN
                ptrValue = m.LParam
                value = ptrValue.ToInt32
                ' The same decoding lets a press on a tab header reach the owner's DoMouseDown at
                ' design time.
                pnt = New Point(value Mod 65536, value \ 65536)
                screenPnt = mvarOwner.PointToScreen(pnt)
                If GetHitTest(screenPnt) Then
                    ptrValue = m.WParam
                    If ptrValue.ToInt32() = 1 Then
                        mvarOwner.DoMouseDown(New MouseEventArgs(MouseButtons.Left, 1, pnt.X, pnt.Y, 0))
                    Else
                        mvarOwner.DoMouseDown(New MouseEventArgs(MouseButtons.None, 1, pnt.X, pnt.Y, 0))
                    End If
                Else
                    MyBase.WndProc(m)
                End If
            Case Else
                MyBase.WndProc(m)
        End Select
    End Sub
End Class
