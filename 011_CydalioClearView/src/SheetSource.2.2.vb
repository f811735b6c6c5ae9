' Drives the smart panels of a report sheet: it reacts to header clicks and focus changes, and
' passes refresh and execute requests down to the content each panel hosts. Requests go from the
' sheet to each viewer in Forms.XTab1s, then to each SmartPanel in it, and finally to that panel's
' first Panel entry when it implements IQuery. The inherited field mvarCurrentPanel holds the
' focused panel, so only that panel is flagged busy. A focus change is reported to one form
' implementing ISmartPanel, with the containing form tried before Application.OpenForms.
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls.CPHeader
Imports Cydalio.Common.ErrorInfo
Public Class SheetSource
    Inherits Win.OLAP.Source.CVReportSheet



    ''' <summary>
    ''' Publishes the error carried by the clicked panel's first header. The header's Text holds an
    ''' ApplicationError object rather than a string, and both the exception and the inner message
    ''' go to ExceptionManager.
    ''' </summary>
    Protected Overrides Sub OnSmartPanelErrorClick(ByRef MySender As Object, ByVal e As CPHeaderClickEventArgs)
        Dim CurrentPanel As SmartPanel
        Dim currentHeader As CPHeader
        Dim objErrors As ApplicationError
        Dim bolError As Boolean
        Dim bolPivot As Boolean
        If MySender Is Nothing Then Exit Sub
        ' The exact type is compared, so a subclass of SmartPanel does not pass this test and the
        ' click is ignored.
        If MySender.GetType Is GetType(Win.Controls.SmartPanel) Then
            CurrentPanel = MySender
            If CurrentPanel.Header.Count <= 0 Then Exit Sub
            currentHeader = CurrentPanel.Header(0)
            If currentHeader.Text Is Nothing Then Exit Sub
            bolError = currentHeader.Text.GetType Is GetType(ApplicationError)
            If bolError Then
                objErrors = currentHeader.Text
                ExceptionManager.Publish(objErrors.Exception, objErrors.InnerErrorMessage)
            End If
            If CurrentPanel.Panel.Count <= 0 Then Exit Sub
            bolPivot = CurrentPanel.Panel(0).GetType.BaseType Is GetType(Win.OLAP.PivotTable)
        End If
    End Sub

    ''' <summary>
    ''' Reports the panel as closed, asks its first content to show its list of values when it
    ''' implements IQuery, and then raises the pivot table handler for the same sender.
    ''' </summary>
    Protected Overrides Sub OnSmartPanelBusyClick(ByRef MySender As Object, ByVal e As CPHeaderClickEventArgs)

        Dim CurrentPanel As SmartPanel
        If MySender Is Nothing Then Exit Sub
        If MySender.GetType Is GetType(Cydalio.Win.Controls.SmartPanel) Then
            OnSmartPanelEventHandler(CType(MySender, SmartPanel), CVSmartPanelEvents.onClosed, Nothing)
            CurrentPanel = MySender
            If CurrentPanel.Panel.Count > 0 Then
                ' GetInterface, given the full interface name, returns Nothing when the content
                ' does not implement IQuery. That Nothing is the real guard; RefreshAll and
                ' Execute use the same pattern.
                Dim MyAttribute As System.Type = _
                    CurrentPanel.Panel(0).GetType.GetInterface(GetType(Solutions.IQuery).ToString)
                If MyAttribute IsNot Nothing Then
                    If MyAttribute.IsInterface Then
                        CType(CurrentPanel.Panel(0), IQuery).ShowLOV()
                    End If
                End If
            End If
            OnPivotTableEventHandler(MySender, EventArgs.Empty)
        End If
    End Sub



    ''' <summary>
    ''' Keeps exactly one panel flagged busy. With no current panel, the sender is adopted and
    ''' flagged. A sender with the current panel's Name is ignored. Otherwise the old panel is
    ''' unflagged before the new one is flagged and announced. Panels are matched by Name, so a
    ''' second panel named like the current one never takes focus.
    ''' </summary>
    Protected Overrides Sub OnSmartPanelChanged(ByVal MySender As Object, ByVal e As EventArgs)
        If MySender IsNot Nothing Then
            If MySender.GetType Is GetType(SmartPanel) Then
                If mvarCurrentPanel Is Nothing Then
                    mvarCurrentPanel = MySender
                    OnSmartPanelBusy(mvarCurrentPanel, True)
                    OnSmartPanelEventHandler(mvarCurrentPanel, CVSmartPanelEvents.OnChanged, Nothing)
                ElseIf mvarCurrentPanel.Name = CType(MySender, SmartPanel).Name Then
                Else
                    OnSmartPanelBusy(mvarCurrentPanel, False)
                    mvarCurrentPanel = MySender
                    OnSmartPanelBusy(mvarCurrentPanel, True)
                    OnSmartPanelEventHandler(mvarCurrentPanel, CVSmartPanelEvents.OnChanged, Nothing)

                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Pivot table property changes are accepted here and produce no action.
    ''' </summary>
    Protected Overrides Sub OnPivotTableEventChanged(ByRef MySender As Win.OLAP.PivotTable, _
        ByVal MyProperty As Win.OLAP.PivotTableEvents, _
        ByRef MyData As Object)
    End Sub

    ''' <summary>
    ''' Only OnChanged does any work in this handler, so the onClosed call from the busy click has
    ''' no effect here. Notification stops at the first form implementing ISmartPanel, so at most
    ''' one form hears of each change.
    ''' </summary>
    Private Sub OnSmartPanelEventHandler(ByRef MySender As SmartPanel, ByVal MyProperty As CVSmartPanelEvents, ByVal MyData As Object)
        Dim frm As Form
        Dim frms As FormCollection
        Dim MyAttribute As System.Type
        Dim FormAttribute As System.Type

        Select Case MyProperty
            Case CVSmartPanelEvents.OnCreate

            Case CVSmartPanelEvents.OnChanged
                frm = Me.FindForm
                If frm IsNot Nothing Then
                    MyAttribute = frm.GetType.GetInterface(GetType(ISmartPanel).ToString)
                    If MyAttribute IsNot Nothing Then
                        If MyAttribute.IsInterface Then
                            CType(frm, ISmartPanel).OnPanelchanged(MySender)
                            Exit Sub
                        End If
                    End If
                End If
                ' This is the fallback when the sheet is not on a form, or when its form lacks
                ' ISmartPanel. It uses open-form order, so the form notified depends on which
                ' forms are open.
                frms = Application.OpenForms
                If frms Is Nothing Then Exit Sub
                If frms.Count <= 0 Then Exit Sub
                For Each frm In frms
                    FormAttribute = frm.GetType.GetInterface(GetType(ISmartPanel).ToString)
                    If FormAttribute IsNot Nothing Then
                        If FormAttribute.IsInterface Then
                            CType(frm, ISmartPanel).OnPanelchanged(MySender)
                            Exit Sub
                        End If
                    End If
                Next
            Case CVSmartPanelEvents.onClosed

        End Select
    End Sub


    ''' <summary>
    ''' Walks every viewer and then every panel, always with MyParametersOnly False, so each IQuery
    ''' content runs a full FetchData.
    ''' </summary>
    Overloads Overrides Sub RefreshAll()
        If Forms Is Nothing Then Exit Sub
        If Forms.XTab1s Is Nothing Then Exit Sub
        If Forms.XTab1s.Count <= 0 Then Exit Sub
        Dim XTab1 As Win.Controls.SmartPanelViewer
        For Each XTab1 In Forms.XTab1s
            RefreshAll(XTab1)
        Next
    End Sub
    Overloads Overrides Sub RefreshAll(ByRef mySmartPanelViewer As Win.Controls.SmartPanelViewer)
        Dim SmartPanel As SmartPanel
        If mySmartPanelViewer Is Nothing Then Exit Sub
        If mySmartPanelViewer.SmartPanels Is Nothing Then Exit Sub
        If mySmartPanelViewer.SmartPanels.Count <= 0 Then Exit Sub
        For Each SmartPanel In mySmartPanelViewer.SmartPanels
            RefreshAll(SmartPanel, False)
        Next
    End Sub
    ''' <summary>
    ''' mySmartPanel is not checked for Nothing, so callers must pass a real panel. Only Panel(0) is
    ''' used: True fetches just the list of values, and False runs FetchData.
    ''' </summary>
    Overloads Overrides Sub RefreshAll(ByRef mySmartPanel As Win.Controls.SmartPanel, Optional ByVal MyParametersOnly As Boolean = False)
        Dim MyAttribute As System.Type
        If mySmartPanel.Panel.Count <= 0 Then Exit Sub
        MyAttribute = mySmartPanel.Panel(0).GetType.GetInterface(GetType(Solutions.IQuery).ToString)
        If MyAttribute Is Nothing Then Exit Sub
        If MyAttribute.IsInterface Then
            If MyParametersOnly Then
                CType(mySmartPanel.Panel(0), IQuery).FetchLOVOnly()
            Else
                CType(mySmartPanel.Panel(0), IQuery).FetchData()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Follows the same path as the panel-level RefreshAll, except that a full run calls
    ''' IQuery.Execute instead of FetchData.
    ''' </summary>
    Public Overloads Overrides Sub Execute(ByRef mySmartPanel As SmartPanel, Optional ByVal MyParametersOnly As Boolean = False)
        Dim MyAttribute As System.Type
        If mySmartPanel.Panel.Count <= 0 Then Exit Sub
        MyAttribute = mySmartPanel.Panel(0).GetType.GetInterface(GetType(Solutions.IQuery).ToString)
        If MyAttribute Is Nothing Then Exit Sub
        If MyAttribute.IsInterface Then
            If MyParametersOnly Then
                CType(mySmartPanel.Panel(0), IQuery).FetchLOVOnly()
            Else
                CType(mySmartPanel.Panel(0), IQuery).Execute()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Executes every panel of the viewer in collection order, each with MyParametersOnly False.
    ''' </summary>
    Public Overloads Overrides Sub Execute(ByRef mySmartPanelViewer As Win.Controls.SmartPanelViewer)
        If mySmartPanelViewer Is Nothing Then Exit Sub
        If mySmartPanelViewer.SmartPanels Is Nothing Then Exit Sub
        If mySmartPanelViewer.SmartPanels.Count <= 0 Then Exit Sub
        Dim SmartPanel As SmartPanel
        For Each SmartPanel In mySmartPanelViewer.SmartPanels
            Execute(SmartPanel, False)
        Next
    End Sub


    ''' <summary>
    ''' Sheet-level entry point. It does nothing when Forms or its XTab1s collection is missing or
    ''' empty.
    ''' </summary>
    Overloads Overrides Sub Execute()
        Dim SmartPanelViewer As Win.Controls.SmartPanelViewer
        If Me.Forms Is Nothing Then
            Exit Sub
        End If
        If Me.Forms.XTab1s Is Nothing Then
            Exit Sub
        End If
        If Me.Forms.XTab1s.Count <= 0 Then
            Exit Sub
        End If

        For Each SmartPanelViewer In Me.Forms.XTab1s
            Execute(SmartPanelViewer)
        Next

    End Sub

    ''' <summary>
    ''' Segmentation control events are accepted here and produce no action.
    ''' </summary>
    Protected Overrides Sub OnSegmentationControlEventChanged(ByVal MySender As BIAnalysis.Segmentation.SegmentationControl, _
       ByVal MyProperty As BIAnalysis.Segmentation.SegmentationEvents, _
       ByRef MyData As Object)

    End Sub
End Class
