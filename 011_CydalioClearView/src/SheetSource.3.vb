' Runs or refreshes the queries behind this sheet's smart panels, and passes panel-change events
' on to open forms. The parameterless RefreshAll and Execute walk MainPanel.SmartPanelGroups and
' hand each SmartPanelViewer to their viewer overload, which hands each of the viewer's
' SmartPanels to the per-panel overload. That overload looks at the panel's first child control
' and calls its IQuery.ExecuteQuery. A panel is skipped only when IsQueryEmpty(0) is true and
' MyParametersOnly is set.
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Source

Partial Public Class SheetSource
    Inherits CVReportSheet


    ''' <summary>
    ''' CVOLAPResults and Changed (another panel made current, as OnSmartPanelChanged raises it) are acted on.
    ''' Each form that implements ISmartPanel is told which panel changed, and other event kinds are ignored.
    ''' </summary>
    Private Sub OnSmartPanelEventHandler(ByRef MySender As SmartPanel, ByVal MyProperty As CVSmartPanelEvents, ByVal MyData As Object)

        ' Every other CVSmartPanelEvents value falls through the Select with no action.
        Select Case MyProperty
            Case CVSmartPanelEvents.CVOLAPResults, CVSmartPanelEvents.Changed
                Dim myForm As Form
                Dim myFormCollection As FormCollection = Application.OpenForms
                Dim myInterface As Type
                Dim myIsValid As Boolean

                ' If the collection is Nothing, the second test below fails whatever this flag
                ' holds, so control goes to the Else branch.
                If myFormCollection Is Nothing Then
                    myIsValid = (Not MySender.ParentForm Is Nothing)
                Else
                    myIsValid = (myFormCollection.Count > 0)
                End If

                ' With at least one open form, every open form is offered the event. With none, or
                ' with no collection, only this sheet's own ParentForm is.
                If myIsValid AndAlso Not myFormCollection Is Nothing Then
                    With myFormCollection
                        For Each myForm In myFormCollection

                            ' GetInterface looks the interface up by its full name and returns
                            ' Nothing when the form's type does not implement ISmartPanel. This is
                            ' how forms without it are filtered out.
                            myInterface = myForm.GetType.GetInterface(GetType(ISmartPanel).FullName)

                            If myInterface Is Nothing OrElse Not myInterface.IsInterface Then
                                myIsValid = False
                            Else
                                myIsValid = True
                            End If

                            If Not myIsValid Then Continue For

                            CType(myForm, ISmartPanel).OnPanelchanged(MySender)

                        Next
                    End With
                Else
                    ' MyClass calls this class's own ParentForm, bypassing any override in a
                    ' derived class.
                    myForm = MyClass.ParentForm

                    If myForm Is Nothing Then Exit Sub

                    myInterface = myForm.GetType.GetInterface(GetType(ISmartPanel).FullName)

                    If myInterface Is Nothing OrElse Not myInterface.IsInterface Then
                        myIsValid = False
                    Else
                        myIsValid = True
                    End If

                    If myIsValid Then CType(myForm, ISmartPanel).OnPanelchanged(MySender)

                End If

        End Select

    End Sub
    ''' <summary>
    ''' Segmentation control events are deliberately ignored by this sheet.
    ''' </summary>
    Protected Overrides Sub OnSegmentationControlEventChanged(ByVal MySender As Cydalio.BIAnalysis.Segmentation.SegmentationControl, ByVal MyProperty As Cydalio.BIAnalysis.Segmentation.SegmentationEvents, ByRef MyData As Object)
    End Sub
    Public Overrides Sub RefreshAll()
        ' A missing or empty group collection means there is nothing to refresh.
        If Me.MainPanel.SmartPanelGroups Is Nothing Then Exit Sub
        If Me.MainPanel.SmartPanelGroups.Count <= 0 Then Exit Sub

        Dim mySmartPanelViewer As SmartPanelViewer
        For Each mySmartPanelViewer In Me.MainPanel.SmartPanelGroups
            ' Each viewer is passed on to the viewer overload, which does the per-panel work.
            RefreshAll(mySmartPanelViewer)
        Next
    End Sub
    Public Overloads Overrides Sub RefreshAll(ByRef mySmartPanelViewer As SmartPanelViewer)
        If mySmartPanelViewer Is Nothing Then Exit Sub
        If mySmartPanelViewer.SmartPanels Is Nothing Then Exit Sub
        If mySmartPanelViewer.SmartPanels.Count <= 0 Then Exit Sub

        Dim mySmartPanel As SmartPanel
        For Each mySmartPanel In mySmartPanelViewer.SmartPanels
            ' MyParametersOnly is left at False here, so every panel reached this way runs its
            ' query.
            RefreshAll(mySmartPanel)
        Next
    End Sub

    Public Overloads Overrides Sub RefreshAll(ByRef mySmartPanel As SmartPanel, Optional ByVal MyParametersOnly As Boolean = False)
        Dim myInterface As Type

        ' Only the first child control is treated as the query host; any other children are not
        ' looked at.
        If Not mySmartPanel.Controls(0) Is Nothing Then
            myInterface = mySmartPanel.Controls(0).GetType.GetInterface(GetType(Cydalio.Solutions.IQuery).FullName)

            If Not myInterface Is Nothing Then
                If myInterface.IsInterface Then
                    ' IsQueryEmpty is asked about index 0 on the sheet itself, not about the
                    ' panel, so each panel gets the same answer.
                    If Me.IsQueryEmpty(0) Then
                        If MyParametersOnly Then
                            Exit Sub
                        End If
                    End If
                    ' The cast is reached only after the interface check has passed.
                    CType(mySmartPanel.Controls(0), Cydalio.Solutions.IQuery).ExecuteQuery()
                End If
            End If
        End If
    End Sub

    Overloads Overrides Sub Execute(ByRef mySmartPanel As SmartPanel, Optional ByVal MyParametersOnly As Boolean = False)
        Dim myInterface As Type
        Dim myIsValid As Boolean

        If Not mySmartPanel.Controls(0) Is Nothing Then
            myInterface = mySmartPanel.Controls(0).GetType.GetInterface(GetType(Cydalio.Solutions.IQuery).FullName)

            If Not myInterface Is Nothing Then
                If myInterface.IsInterface Then
                    If Me.IsQueryEmpty(0) Then
                        If MyParametersOnly Then
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If

        ' Unlike RefreshAll, this call sits outside the checks above. The checks only decide the
        ' early exit, and the cast is applied to the first control whatever its type.
        Call CType(mySmartPanel.Controls(0), Cydalio.Solutions.IQuery).ExecuteQuery()

    End Sub

    Overloads Overrides Sub Execute(ByRef mySmartPanelViewer As Win.Controls.SmartPanelViewer)
        If mySmartPanelViewer Is Nothing Then Exit Sub
        If mySmartPanelViewer.SmartPanels Is Nothing Then Exit Sub
        If mySmartPanelViewer.SmartPanels.Count <= 0 Then Exit Sub

        Dim mySmartPanel As SmartPanel
        For Each mySmartPanel In mySmartPanelViewer.SmartPanels
            ' This uses the default MyParametersOnly of False, so the early exit never applies on
            ' this path.
            Call Me.Execute(mySmartPanel)
        Next
    End Sub

    Overloads Overrides Sub Execute()
        ' A missing or empty group collection means there is nothing to execute.
        If Me.MainPanel.SmartPanelGroups Is Nothing Then Exit Sub
        If Me.MainPanel.SmartPanelGroups.Count <= 0 Then Exit Sub

        Dim mySmartPanelViewer As SmartPanelViewer
        For Each mySmartPanelViewer In Me.MainPanel.SmartPanelGroups
            Call Me.Execute(mySmartPanelViewer)
        Next
    End Sub



End Class
