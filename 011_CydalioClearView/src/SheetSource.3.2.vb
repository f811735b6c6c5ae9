' Reacts to document lifecycle events and helps manage smart panels for a report sheet.
' OnRaiseCurrentEvent stores each raised event and, when the hosting form implements IStatusBar,
' turns it into a status message with a busy flag. GetUniquePanelName builds candidate panel
' titles and checks them against every panel in every group of the main panel until one is free.
' AddPanel resolves its target viewer, falling back to the active viewer when none is passed.
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.OlapServer
Imports Cydalio.Win.Controls.Editors
Imports C1.C1Report
Partial Public Class SheetSource
    Inherits CVReportSheet

    Protected Overrides Sub OnRaiseCurrentEvent(ByVal MyProperty As Win.OLAP.Source.CVDocumentEvents, ByVal MyData As Object)
        Dim ParentForm As System.Windows.Forms.Form
        Dim InterfaceType As System.Type

        ' The event is stored before any form check, so it is recorded even when there is no
        ' parent form or status bar.
        mvarCurrentEvent = MyProperty

        ParentForm = Me.ParentForm

        If ParentForm IsNot Nothing Then
            ' The interface is looked up by its full name string; a Nothing result means the form
            ' does not implement IStatusBar, and no status update is made.
            InterfaceType = ParentForm.GetType().GetInterface(GetType(IStatusBar).ToString())

            If InterfaceType IsNot Nothing Then
                If InterfaceType.IsInterface Then

                    ' The Boolean sent with each message marks a busy state: true for Connecting,
                    ' Initializing and Executing, false for Connected and Ready. Events not listed
                    ' change nothing.
                    Select Case MyProperty
                        Case CVDocumentEvents.Connecting
                            CType(ParentForm, IStatusBar).SetPanelProgress("Connecting...", True)

                        Case CVDocumentEvents.Connected
                            CType(ParentForm, IStatusBar).SetPanelProgress("Ready", False)

                        Case CVDocumentEvents.Initializing
                            CType(ParentForm, IStatusBar).SetPanelProgress("Initializing document...", True)

                        Case CVDocumentEvents.Ready
                            CType(ParentForm, IStatusBar).SetPanelProgress("Ready", False)

                        Case CVDocumentEvents.Executing
                            CType(ParentForm, IStatusBar).SetPanelProgress("Executing...", True)

                        ' When execution finishes, the ribbon is reinitialised before the panel
                        ' text is cleared and the busy state is switched off.
                        Case CVDocumentEvents.DoneExecuting
                            CType(ParentForm, IStatusBar).InitialiseRibbon()
                            CType(ParentForm, IStatusBar).SetPanelProgress(String.Empty, False)

                    End Select
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Returns the first free title made of PowerPanel, two spaces, then a counter starting at 1;
    ''' for example, if PowerPanel  1 already exists, the result is PowerPanel  2.
    ''' </summary>
    Private Function GetUniquePanelName() As String
        Dim MyName As String
        Dim Index As Integer
        Dim ValidName As Boolean

        MyName = "PowerPanel"

        For Index = 1 To Integer.MaxValue
            MyName = "PowerPanel" & "  " & Index.ToString()

            ValidName = True
            If Me.MainPanel.SmartPanelGroups IsNot Nothing AndAlso Me.MainPanel.SmartPanelGroups.Count > 0 Then

                For Each Ctrl As SmartPanelViewer In Me.MainPanel.SmartPanelGroups
                    If Ctrl.SmartPanels IsNot Nothing AndAlso Ctrl.SmartPanels.Count > 0 Then
                        For Each SelPanel As SmartPanel In Ctrl.SmartPanels
                            ' Both sides are upper-cased, so an existing panel titled powerpanel
                            ' 1 also blocks that name.
                            If SelPanel.Text.ToUpper().Equals(MyName.ToUpper()) Then
                                ValidName = False
                                Exit For
                            End If
                        Next
                    End If

                    If Not ValidName Then
                        Exit For
                    End If
                Next
            End If

            ' When there are no groups or panels, the first candidate is accepted at once.
            If ValidName Then
                Exit For
            End If
        Next

        Return MyName
    End Function


    Public Overrides Sub AddPanel(ByVal MyIndex As Integer, ByVal MyViewer As SmartPanelViewer)
        Dim ColumnCounter As Integer

        ' With no viewer passed, the active viewer is used; if that is also missing, the method
        ' returns without doing anything.
        If MyViewer Is Nothing Then
            MyViewer = CType(Me.ActiveViewer, SmartPanelViewer)
        End If

        If MyViewer Is Nothing Then
            Return
        End If

        If MyViewer.SmartPanels.Count > 0 Then
            For ColumnCounter = 0 To MyViewer.SmartPanels.Count - 1
            Next
        End If

        Select Case MyIndex
            Case 0, 1
            Case Else
        End Select
    End Sub



End Class
