' Lets the Windows Forms designer edit a CPHeaderControl and the CPHeader items it holds.
' Initialize stores the control being designed and subscribes to designer services. From then on,
' selection changes are forwarded to the control, and removing a header or the control updates the
' CPHeaders collection through change notifications. A designer verb adds new headers inside a
' transaction. Mouse moves and presses over a header's drawn area go to the control's own
' handlers, and all other messages go to the standard designer.
Imports System.Windows.Forms.Design
Imports System.ComponentModel.Design
Imports Microsoft.VisualBasic

Friend Class CPHeaderDesigner
    Inherits ControlDesigner

    ''' <summary>
    ''' Declared with no type, so every use casts it back to CPHeaderControl; it is set only in
    ''' Initialize, which the other members rely on having run.
    ''' </summary>
    Dim mvarOwner

    Public Sub New()
    End Sub
    Public Overrides Sub Initialize(ByVal component As System.ComponentModel.IComponent)
        MyBase.Initialize(component)
        mvarOwner = CType(component, CPHeaderControl)

        Dim oSelectionService As ISelectionService = CType(GetService(GetType(ISelectionService)), ISelectionService)
        Dim c As IComponentChangeService = CType(Me.GetService(GetType(IComponentChangeService)), IComponentChangeService)
        ' These two subscriptions must match the RemoveHandler calls in Dispose, or the services
        ' keep this designer alive and go on calling it.
        AddHandler oSelectionService.SelectionChanged, AddressOf OnSelectionChanged

        ' ComponentRemoving is activated when the tabs are deleted
        AddHandler c.ComponentRemoving, AddressOf Me.OnComponentRemoving
    End Sub
    Private Sub OnSelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        CType(mvarOwner, CPHeaderControl).OnSelectionChanged(e)
    End Sub
    Private Sub OnComponentRemoving(ByVal sender As Object, ByVal e As ComponentEventArgs)
        Dim c As IComponentChangeService = CType(Me.GetService(GetType(IComponentChangeService)), IComponentChangeService)
        Dim lDesignerHost As IDesignerHost = CType(Me.GetService(GetType(IDesignerHost)), IDesignerHost)
        Dim lCPHeaderCurrent As CPHeader
        Dim lIndex As Integer

        If TypeOf CType(e, ComponentEventArgs).Component Is CPHeader Then
            lCPHeaderCurrent = CType(CType(e, ComponentEventArgs).Component, CPHeader)

            ' Only headers the control still holds are handled; wrapping the Remove in
            ' OnComponentChanging/OnComponentChanged lets undo and code serialization record the
            ' collection edit.
            If CType(mvarOwner, CPHeaderControl).CPHeaders.Contains(lCPHeaderCurrent) Then
                c.OnComponentChanging(mvarOwner, Nothing)
                CType(mvarOwner, CPHeaderControl).CPHeaders.Remove(lCPHeaderCurrent)
                c.OnComponentChanged(mvarOwner, Nothing, Nothing, Nothing)
                Exit Sub
            End If
        End If

        ' When the control itself is deleted, each of its headers is removed and destroyed so none
        ' are left behind in the designer host.
        If CType(e, ComponentEventArgs).Component Is mvarOwner Then
            ' The loop counts down so that removing index 2 of 3 items leaves indices 1 and 0
            ' still valid for the next passes.
            For lIndex = CType(mvarOwner, CPHeaderControl).CPHeaders.Count - 1 To 0 Step -1
                lCPHeaderCurrent = CType(CType(mvarOwner, CPHeaderControl).CPHeaders(lIndex), CPHeader)

                c.OnComponentChanging(mvarOwner, Nothing)
                CType(mvarOwner, CPHeaderControl).CPHeaders.Remove(lCPHeaderCurrent)
                lDesignerHost.DestroyComponent(lCPHeaderCurrent)
                c.OnComponentChanged(mvarOwner, Nothing, Nothing, Nothing)
            Next
        End If

    End Sub
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Dim oSelectionService As ISelectionService = CType(GetService(GetType(ISelectionService)), ISelectionService)
        Dim c As IComponentChangeService = CType(Me.GetService(GetType(IComponentChangeService)), IComponentChangeService)

        RemoveHandler oSelectionService.SelectionChanged, AddressOf OnSelectionChanged
        RemoveHandler c.ComponentRemoving, AddressOf Me.OnComponentRemoving

        MyBase.Dispose(disposing)
    End Sub

#Region " CPHeaderDesigner verbs."
    ''' <summary>
    ''' Returning the headers lets designer actions on the control, such as copy or delete, include
    ''' them.
    ''' </summary>
    Public Overrides ReadOnly Property AssociatedComponents() As System.Collections.ICollection
        Get
            ' If the Tabdesigner works on more components, add them to the collection here.
            Return CType(CType(mvarOwner, CPHeaderControl).CPHeaders, System.Collections.ICollection)
        End Get
    End Property

    Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
        Get
            Dim adds As DesignerVerbCollection = New DesignerVerbCollection
            adds.Add(New DesignerVerb("&Add CPHeader", New EventHandler(AddressOf OnAddTab)))
            Return adds
        End Get
    End Property

    Private Sub OnAddTab(ByVal sender As Object, ByVal e As EventArgs)
        Dim newTab As CPHeader

        Dim dh As IDesignerHost = CType(GetService(GetType(IDesignerHost)), IDesignerHost)
        Dim oComponentChangeSvc As IComponentChangeService = _
            CType(GetService(GetType(IComponentChangeService)), _
            IComponentChangeService)

        ' The transaction groups creating the component and changing the collection, so a single
        ' undo reverses both.
        Dim oTran As DesignerTransaction = dh.CreateTransaction("Add Button")

        newTab = CType(dh.CreateComponent(GetType(CPHeader)), CPHeader)
        oComponentChangeSvc.OnComponentChanging(mvarOwner, Nothing)
        CType(mvarOwner, CPHeaderControl).CPHeaders.Add(newTab)
        oComponentChangeSvc.OnComponentChanged(mvarOwner, Nothing, Nothing, Nothing)

        oTran.Commit()

    End Sub
#End Region

    ''' <summary>
    ''' The designer passes the point in screen coordinates, so it is converted to client
    ''' coordinates before the headers' DrawBounds are tested; True means the control gets the mouse
    ''' input rather than the designer.
    ''' </summary>
    Protected Overrides Function GetHitTest(ByVal point As System.Drawing.Point) As Boolean
        Dim lControl As CPHeader
        Dim lRectangle As Rectangle

        point = CType(mvarOwner, CPHeaderControl).PointToClient(point)

        For Each lControl In CType(mvarOwner, CPHeaderControl).CPHeaders
            lRectangle = lControl.DrawBounds
            If lRectangle.Contains(point) = True Then
                Return True
            End If
        Next

        Return False
    End Function

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Dim point As Point
        Dim x As Int32
        Dim lParam As IntPtr
        Dim lPoint As Point

        ' Subtracting &H200 maps the Win32 mouse-move message to 0 and the left-button-down
        ' message to 1.
        Select Case m.Msg - &H200
            Case 0 ' mouse move
                lParam = m.LParam
                x = lParam.ToInt32
                ' The low 16 bits of lParam hold x and the high 16 bits hold y; lParam &H00140032
                ' (1310770) gives x = 1310770 Mod 65536 = 50 and y = 1310770 \ 65536 = 20.
                point = New Point(x Mod 65536, x \ 65536)
                ' GetHitTest expects screen coordinates, so the client point is converted here and
                ' back again inside GetHitTest.
                lPoint = CType(mvarOwner, CPHeaderControl).PointToScreen(point)

                If GetHitTest(lPoint) Then
                    lParam = m.WParam
                    ' Only a wParam of exactly 1, the left button alone, is reported as Left; any
                    ' other value is reported as None.
                    If lParam.ToInt32 = 1 Then
                        CType(mvarOwner, CPHeaderControl).DoMouseMove(New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, _
                                                             1, point.X, point.Y, 0))
                    Else
                        CType(mvarOwner, CPHeaderControl).DoMouseMove(New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.None, _
                                                             1, point.X, point.Y, 0))
                    End If
                Else
                    ' Outside every header the standard designer handles the message, so dragging
                    ' and selecting the control still work there.
                    MyBase.WndProc(m)
                End If

            Case 1 ' mouse down
                lParam = m.LParam
                x = lParam.ToInt32
                point = New Point(x Mod 65536, x \ 65536)
                lPoint = CType(mvarOwner, CPHeaderControl).PointToScreen(point)

                If GetHitTest(lPoint) Then
                    lParam = m.WParam
                    If lParam.ToInt32 = 1 Then
                        CType(mvarOwner, CPHeaderControl).DoMouseDown(New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, _
                                                             1, point.X, point.Y, 0))
                    Else
                        CType(mvarOwner, CPHeaderControl).DoMouseDown(New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.None, _
                                                             1, point.X, point.Y, 0))
                    End If
                Else
                    MyBase.WndProc(m)
                End If

            ' All other messages keep the default designer behaviour.
            Case Else
                MyBase.WndProc(m)

        End Select
    End Sub

End Class
