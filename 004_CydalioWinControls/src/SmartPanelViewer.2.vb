' Adds group and panel navigation to the viewer, plus handlers for changes to its panel list.
' Group moves (First, Last, Next, Previous) ask SmartPanelGrouper once the viewer has a parent.
' Panel moves search SmartPanels by reference. The insert and remove hooks forward to AddPanel,
' RemovePanel and ResetPanes. Clearing empties the child controls and the selection, raising
' selection events around the change.
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows.Forms.Design
Imports Cydalio.Common

Partial Public Class SmartPanelViewer
    Inherits Control
    Implements IControlOffset, IDrawBorder, ComponentModel.ISupportInitialize, IResizeSource
    Implements ILicense, ISuperToolTip, IColorSchema

    Public Property ID As String
        Get
            ' The ID is created on first read and stored, so later reads return the same value;
            ' assigning Nothing or an empty string makes the next read create a new one.
            If String.IsNullOrEmpty(mvarID) Then
                mvarID = Cydalio.Common.Strings.GuidHelper.GetGUID(False, True)
            End If
            Return mvarID
        End Get
        Set(value As String)
            mvarID = value
        End Set
    End Property

    Public ReadOnly Property First As SmartPanelViewer
        Get
            ' Returns itself when Previous is Nothing; otherwise the grouper supplies the first
            ' group.
            If Me.Previous Is Nothing Then
                Return Me
            Else
                Return Me.SmartPanelGrouper.FirstGroup
            End If

        End Get
    End Property

    Public ReadOnly Property Last As SmartPanelViewer
        Get
            If Me.Next Is Nothing Then
                Return Me
            Else
                Return Me.SmartPanelGrouper.LastGroup
            End If
        End Get
    End Property

    Public ReadOnly Property [Next] As SmartPanelViewer
        Get
            ' A viewer with no parent returns itself rather than Nothing.
            If Me.Parent Is Nothing Then
                Return Me
            Else
                Return Me.SmartPanelGrouper.NextGroup(Me)
            End If
        End Get
    End Property

    Public ReadOnly Property Previous As SmartPanelViewer
        Get
            If Me.Parent Is Nothing Then
                Return Me
            Else
                Return Me.SmartPanelGrouper.PreviousGroup(Me)
            End If
        End Get
    End Property

    Public ReadOnly Property FirstPanel As SmartPanel
        Get
            ' An empty list falls through both checks, and the getter returns Nothing, the default
            ' for a reference type.
            If Me.SmartPanels Is Nothing Then Return Nothing
            If Me.SmartPanels.Count > 0 Then Return Me.SmartPanels.Item(0)
        End Get
    End Property

    Public ReadOnly Property LastPanel As SmartPanel
        Get
            If Me.SmartPanels Is Nothing Then Return Nothing
            If Me.SmartPanels.Count > 0 Then Return Me.SmartPanels.Item(Me.SmartPanels.Count - 1)
        End Get
    End Property

    ''' <summary>
    ''' As the default property, viewer(panel) gives the panel after the one passed. Matching is by
    ''' reference, not equality. With panels A, B, C, passing B gives C, passing C gives Nothing,
    ''' and a panel not in the list also gives Nothing.
    ''' </summary>
    Default Public ReadOnly Property NextPanel(ByVal MyPanel As SmartPanel) As SmartPanel
        Get
            If MyPanel Is Nothing Then Return Nothing
            If Me.SmartPanels Is Nothing Then Return Nothing
            If Me.SmartPanels.Count = 0 Then Return Nothing
            Dim i As Integer
            Dim Found As Boolean
            For i = 0 To Me.SmartPanels.Count - 1
                Found = (Me.SmartPanels.Item(i) Is MyPanel)
                If Found Then
                    If i < Me.SmartPanels.Count - 1 Then
                        Return Me.SmartPanels.Item(i + 1)
                    Else
                        Return Nothing
                    End If
                End If
            Next

        End Get
    End Property

    Public ReadOnly Property PreviousPanel(ByVal MyPanel As SmartPanel) As SmartPanel
        Get
            If MyPanel Is Nothing Then Return Nothing
            If Me.SmartPanels Is Nothing Then Return Nothing
            If Me.SmartPanels.Count = 0 Then Return Nothing
            Dim i As Integer
            Dim Found As Boolean
            ' Scanning from the end means a panel listed twice matches its later entry. With A, B,
            ' A, passing A gives B, not Nothing.
            For i = Me.SmartPanels.Count - 1 To 0 Step -1
                Found = (Me.SmartPanels.Item(i) Is MyPanel)
                If Found Then
                    If i > 0 Then
                        Return Me.SmartPanels.Item(i - 1)
                    Else
                        Return Nothing
                    End If
                End If
            Next
        End Get
    End Property

    Protected Overridable Sub OnClearingPanels()

    End Sub

    Protected Overridable Sub OnClearedPanels()
        ' SelectionChanging is raised before SelectedPanels is cleared and SelectionChanged after,
        ' so handlers see the state both before and after.
        MyBase.Controls.Clear()
        Me.OnSelectionChanging(EventArgs.Empty)
        Me.SelectedPanels.Clear()
        Me.OnSelectionChanged(EventArgs.Empty)
        Me.ResetPanes()
    End Sub

    Protected Overridable Sub OnInsertingPanel(ByVal MyIndex As Integer, ByVal MyPanel As SmartPanel)

    End Sub

    Protected Overridable Sub OnInsertedPanel(ByVal MyIndex As Integer, ByVal MyPanel As SmartPanel)
        If MyPanel Is Nothing Then Exit Sub
        Me.AddPanel(MyPanel)
    End Sub

    Protected Overridable Sub OnRemovingPanel(ByVal MyIndex As Integer, ByVal MyPanel As SmartPanel)
        If MyPanel Is Nothing Then Exit Sub
        ' Runs before the panel leaves the list, so RemovePanel still gets its original index.
        Me.RemovePanel(MyPanel, MyIndex)
    End Sub

    Protected Overridable Sub OnRemovedPanel(ByVal MyIndex As Integer, ByVal MyPanel As SmartPanel)
        If MyPanel Is Nothing Then Exit Sub
        ' Layout is refreshed only after removal, once the list no longer holds the panel.
        Me.ResetPanes(False)
    End Sub

    Public Overridable Sub OnSelectionChanging(ByVal e As System.EventArgs)
        RaiseEvent SelectionChanging(Me, e)
    End Sub

    Public Overridable Sub OnSelectionChanged(ByVal e As System.EventArgs)
        RaiseEvent SelectionChanged(Me, e)
    End Sub

End Class
