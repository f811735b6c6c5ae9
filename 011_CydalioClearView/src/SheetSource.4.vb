' Manages the sheet's panel groups (SmartPanelViewer objects in ControlPanel.Panels) and the
' SmartPanels inside each group: it adds and removes groups and panels and picks unused panel
' names. Where no viewer or panel is passed, the methods fall back to CurrentPanelViewer or
' RighteousPanel, and they exit without change if that also gives Nothing. Removal asks for a
' Yes/No confirmation that defaults to No. It then passes each panel whose PowerPanel collection
' has entries to ClearPanel with False before detaching it. After a change, the first panel of the
' selected group, or the new panel, is passed to VisualNoteMovedControl.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Math
Imports System.Windows.Forms

Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1Report
Imports C1.C1Report
Imports C1.C1Excel
Imports C1.Win.C1Input

Imports Cydalio.Common
Imports Cydalio.Common.Graph
Imports Cydalio.OlapServer
Imports Cydalio.Common.Definitions

Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.SmartPanelViewer
Imports Cydalio.Win.Connection
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports Cydalio.Win.OLAP.Source

Partial Public Class SheetSource
    Inherits CVReportSheet

    ''' <summary>
    ''' Returns "PowerPanel  " (two spaces) plus the lowest counter from 1 whose text no panel in
    ''' any group already has. For example, with panels "powerpanel  1" and "PowerPanel  2" present,
    ''' the result is "PowerPanel  3".
    ''' </summary>
    Private Function GetUniquePanelName() As String
        Dim MyName As String
        Dim MyCount As Integer
        Dim MyCheck As Boolean
        MyName = "PowerPanel"
        MyCount = 1
        Do
            MyName = "PowerPanel  " & MyCount.ToString()
            MyCheck = False
            If Not ControlPanel.Panels Is Nothing AndAlso ControlPanel.Panels.Count > 0 Then
                For Each MyClues As SmartPanelViewer In ControlPanel.Panels
                    If Not MyClues.Panels Is Nothing AndAlso MyClues.Panels.Count > 0 Then
                        For Each MyPanel As SmartPanel In MyClues.Panels
                            ' Both sides are upper-cased, so names that differ only in case count
                            ' as taken.
                            If MyPanel.Text.ToUpper().Equals(MyName.ToUpper()) Then
                                MyCheck = True
                                Exit For
                            End If
                        Next
                    End If
                    ' The inner Exit For leaves only the panel loop, so this one stops scanning
                    ' further groups once a clash is found.
                    If MyCheck Then Exit For
                Next
            End If
            If Not MyCheck Then
                Return MyName
            End If
            MyCount = MyCount + 1
        Loop While MyCount <= Int32.MaxValue
        Return MyName
    End Function

    ''' <summary>
    ''' Creates a group viewer whose ReadOnly comes from UserModeValue(False, True) and gives it the
    ''' sheet's PanelOwner. NSharedPanelSizeMethod is called only after the viewer is in
    ''' ControlPanel.Panels.
    ''' </summary>
    Public Overrides Sub AddGroup()
        Dim MyViewer As SmartPanelViewer
        If True Then
            MyViewer = New SmartPanelViewer()
            MyViewer.ReadOnly = UserModeValue(False, True)
        End If
        MyViewer.PanelOwner = PanelOwner
        ControlPanel.Panels.Add(MyViewer)
        NSharedPanelSizeMethod(Me, MyViewer)
        Return
    End Sub

    Public Overrides ReadOnly Property PivotGraphSettings As PivotGraphSettings
        Get
            Return CurrentGraph.Settings
        End Get
    End Property

    ''' <summary>
    ''' MyFire set to False skips the prompt; RemovePanel uses this because it has already asked.
    ''' The last remaining group is never removed.
    ''' </summary>
    Public Overrides Sub RemoveGroup(ByVal MyViewer As SmartPanelViewer, Optional ByVal MyFire As Boolean = True)
        Dim MyMsg As String
        Dim MyCheck As Boolean
        Dim MyCheck2 As Boolean
        MyCheck = MyViewer Is Nothing
        If MyCheck Then MyViewer = CurrentPanelViewer()
        MyCheck = MyViewer Is Nothing
        If MyCheck Then Exit Sub
        MyCheck = ControlPanel.Panels.Count = 1
        If MyCheck Then Exit Sub
        MyCheck = MyFire
        If MyCheck Then
            MyMsg = "The selected Panel group will be deleted permanently." & vbCrLf
            MyMsg = MyMsg & "The Panel group has " & MyViewer.Panels.Count.ToString() & " panel(s) inside." & vbCrLf
            MyMsg = MyMsg & "Are you sure ?"
            ' Button2 (No) is the default, so pressing Enter keeps the group.
            MyCheck = MessageBox.Show(MyMsg, "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No
            If MyCheck Then Exit Sub
        End If
        MyCheck = MyViewer.Panels.Count > 0
        If MyCheck Then
            ' Panels are cleared before the group is detached, while they are still reachable
            ' through the viewer.
            For Each MyPanel As SmartPanel In MyViewer.Panels
                MyCheck2 = MyPanel.PowerPanel.Count <= 0
                If Not MyCheck2 Then ClearPanel(MyPanel, False)
            Next
        End If
        ControlPanel.Panels.Remove(MyViewer)
        ' The removed viewer is no longer needed, so the variable is reused for the group
        ' ControlPanel now has selected.
        MyViewer = ControlPanel.SelectedPanel
        MyCheck2 = Not MyViewer Is Nothing AndAlso MyViewer.Panels.Count > 0
        If MyCheck2 Then
            VisualNoteMovedControl(MyViewer.Panels(0), EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Builds a SmartPanel in the given or current group with a CPHeader child (split size 3, the
    ''' sheet's header style). The panel takes its ReadOnly value from that header. Its drag,
    ''' header, busy, error and text events are routed to the sheet's handlers before it is added.
    ''' </summary>
    Public Overrides Sub AddPanel(ByVal MyViewer As SmartPanelViewer)
        Dim MyCheck As Boolean
        MyCheck = MyViewer Is Nothing
        If MyCheck Then MyViewer = CurrentPanelViewer()
        MyCheck = MyViewer Is Nothing
        If MyCheck Then Exit Sub
        Dim MyPanel As New SmartPanel(MyViewer)
        MyPanel.PanelOwner = PanelOwner
        Dim MySplitPanel As New CPHeader()
        MySplitPanel.splitSize = 3
        MySplitPanel.HeaderStyle = HeaderStyle
        MyPanel.ReadOnly = MySplitPanel.ReadOnly
        MyPanel.AllowDrop = True
        MyPanel.Controls.Add(MySplitPanel)
        AddHandler MyPanel.DragDrop, AddressOf OnSmartPanelDragDrop
        AddHandler MyPanel.DragOver, AddressOf OnSmartPanelDragOver
        AddHandler MyPanel.HeaderClick, AddressOf OnSmartPanelHeaderClick
        AddHandler MyPanel.BusyClick, AddressOf OnSmartPanelBusyClick
        AddHandler MyPanel.ErrorClick, AddressOf OnSmartPanelErrorClick
        AddHandler MyPanel.Text_Changed, AddressOf OnSmartPanelChanged
        MyPanel.AllowDrop = True
        MyViewer.Panels.Add(MyPanel)
        ' Panels are rearranged only when the group holds more than one panel after the add.
        MyCheck = Not MyViewer.Panels Is Nothing AndAlso MyViewer.Panels.Count > 1
        If MyCheck Then MyViewer.ArrangePanels()
        VisualNoteMovedControl(MyPanel, EventArgs.Empty)
    End Sub

    Public Overrides Sub AddPanel(ByVal MyIndex As Integer, ByVal MyViewer As SmartPanelViewer)
        Dim MyCheck As Boolean
        MyCheck = MyViewer Is Nothing
        If MyCheck Then MyViewer = CurrentPanelViewer()
        MyCheck = MyViewer Is Nothing
        If MyCheck Then Exit Sub
        MyCheck = MyViewer.Panels.Count > 0
        If MyCheck Then
            For MyIndex2 As Integer = 0 To MyViewer.Panels.Count - 1
            Next
        End If
        Select Case MyIndex
            Case 0
            Case 1
        End Select
    End Sub

    ''' <summary>
    ''' The prompt ends with ConfirmQuestion() and is titled with PowerPanelIdentify; answering No
    ''' leaves everything untouched.
    ''' </summary>
    Public Overrides Sub RemovePanel(ByVal MyPanel As SmartPanel)
        Dim MyCheck As Boolean
        Dim MyMsg As String
        Dim MyCount As Integer
        MyCheck = MyPanel Is Nothing
        If MyCheck Then MyPanel = RighteousPanel()
        MyCheck = MyPanel Is Nothing
        If MyCheck Then Exit Sub
        Dim MyViewer As SmartPanelViewer = MyPanel.Parent
        MyCheck = MyViewer Is Nothing
        If MyCheck Then Exit Sub
        MyMsg = "The selected Panel will be deleted permanently." & vbCrLf
        MyMsg = MyMsg & "Any other panel(s) using current panel data will also be removed. " & vbCrLf
        MyMsg = MyMsg & ConfirmQuestion()
        MyCheck = MessageBox.Show(MyMsg, PowerPanelIdentify, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No
        If MyCheck Then Exit Sub
        MyCheck = MyPanel.PowerPanel.Count > 0
        If MyCheck Then ClearPanel(MyPanel, False)
        ' The count is read after clearing. When this is the only panel, the whole group is
        ' removed through RemoveGroup with MyFire False, so the user is not asked a second time.
        MyCount = MyViewer.Panels.Count
        MyCheck = MyCount = 1
        If MyCheck Then
            RemoveGroup(MyViewer, False)
        Else
            MyCheck = MyCount > 1
            If MyCheck Then
                ' With other panels left in the group, only this panel is detached, and the
                ' group's first remaining panel is then passed to VisualNoteMovedControl.
                MyViewer.Panels.Remove(MyPanel)
                MyCheck = Not MyViewer Is Nothing AndAlso MyViewer.Panels.Count > 0
                If MyCheck Then
                    VisualNoteMovedControl(MyViewer.Panels(0), EventArgs.Empty)
                End If
            End If
        End If
    End Sub

End Class
