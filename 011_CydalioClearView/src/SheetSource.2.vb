' Decides how a report sheet's smart panels react to the user: which dragged data they accept, and
' what header, error and busy clicks do. The sheet tracks the active panel in mvarCurrentPanel.
' Header clicks and busy clicks both pass through OnSmartPanelChanged, which swaps the active
' flag, repaints the panels and raises a Changed event. Drag-over records the incoming format name
' in mvarFormatString for later drop handling. Header menus are prepared by whichever form
' implements ISmartPanel, not by the sheet itself.
Imports Cydalio.Common
Imports Cydalio.DBServer
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports Cydalio.OLAPServer
Imports System.Windows.Forms
Imports Cydalio.Solutions
Imports Cydalio.ReportingServices
Imports Cydalio.Win.OLAP.Source

Partial Public Class SheetSource
    Inherits Cydalio.Win.OLAP.Source.CVReportSheet

    ''' <summary>
    ''' Sets the drag effect to Copy only when the data carries exactly one format naming a
    ''' DataSource, SolutionFile or Report, by full or short type name. Otherwise the effect stays
    ''' None.
    ''' </summary>
    Protected Overrides Sub OnSmartPanelDragOver(ByVal sender As Object, ByVal e As DragEventArgs)
        Dim formats() As String
        Dim i As Integer
        Dim sData As String
        Dim fHasFormats, fMatch As Boolean

        formats = e.Data.GetFormats()
        ' Both the format string and the effect are reset first, so an early exit leaves no drop
        ' allowed and no stale format recorded.
        mvarFormatString = ""
        e.Effect = DragDropEffects.None

        fHasFormats = Not formats Is Nothing
        If fHasFormats Then
            ' Data offering several formats is refused outright. The loop below therefore joins at
            ' most one name, and with no formats nothing can match.
            fMatch = formats.Length > 1
            If fMatch Then
                Exit Sub
            End If

            For i = formats.GetLowerBound(0) To formats.GetUpperBound(0)
                mvarFormatString = mvarFormatString & formats(i)
            Next i

            sData = mvarFormatString
            ' Either spelling is accepted, so "Cydalio.Solutions.DataSource" and "DataSource" both
            ' give Copy.
            fMatch = sData = GetType(Solutions.DataSource).FullName OrElse sData = GetType(Solutions.DataSource).Name
            If fMatch Then
                e.Effect = DragDropEffects.Copy
            Else
                fMatch = sData = GetType(SolutionFile).FullName OrElse sData = GetType(SolutionFile).Name
                If fMatch Then
                    e.Effect = DragDropEffects.Copy
                Else
                    fMatch = sData = GetType(ObjectModel.Report).FullName OrElse sData = GetType(ObjectModel.Report).Name
                    If fMatch Then
                        e.Effect = DragDropEffects.Copy
                    Else
                        e.Effect = DragDropEffects.None
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Activates the clicked panel, then asks an ISmartPanel form to build the header menus for
    ''' this click.
    ''' </summary>
    Protected Overrides Sub OnSmartPanelHeaderClick(ByRef MySender As Object, ByVal e As Cydalio.Win.Controls.CPHeaderClickEventArgs)
        Dim fGetPanel As Boolean
        Dim mvarForm As Form
        Dim mvarForms As FormCollection
        Dim mvarType As Type
        Dim mvarFormType As Type

        fGetPanel = MySender Is Nothing
        If fGetPanel Then
            Exit Sub
        End If

        ' The check is an exact type comparison, so a subclass of SmartPanel is ignored here and
        ' in the other click handlers.
        fGetPanel = Not MySender.GetType Is GetType(Win.Controls.SmartPanel)
        If fGetPanel Then
            Exit Sub
        End If

        ' Activation happens before menus are prepared, so the form sees the clicked panel as
        ' current.
        OnSmartPanelChanged(MySender, EventArgs.Empty)

        mvarForm = Me.FindForm
        fGetPanel = Not mvarForm Is Nothing
        If fGetPanel Then
            ' The interface is looked up by its short name, and the sheet's own host form is
            ' preferred.
            mvarType = mvarForm.GetType.GetInterface(GetType(ISmartPanel).Name)
            fGetPanel = Not mvarType Is Nothing AndAlso mvarType.IsInterface
            If fGetPanel Then
                CType(mvarForm, ISmartPanel).PreparePanelHeaderMenus(e)
                Exit Sub
            End If
        End If

        ' As a fallback, only the first open form, in OpenForms order, that implements ISmartPanel
        ' gets the call.
        mvarForms = Application.OpenForms
        fGetPanel = Not mvarForms Is Nothing AndAlso mvarForms.Count > 0
        If fGetPanel Then
            For Each mvarForm In mvarForms
                mvarFormType = mvarForm.GetType.GetInterface(GetType(ISmartPanel).Name)
                fGetPanel = Not mvarFormType Is Nothing AndAlso mvarFormType.IsInterface
                If fGetPanel Then
                    CType(mvarForm, ISmartPanel).PreparePanelHeaderMenus(e)
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Shows the ApplicationError stored in the Tag of the panel's first header, using its
    ''' Description as text and its Source as caption.
    ''' </summary>
    Protected Overrides Sub OnSmartPanelErrorClick(ByRef MySender As Object, ByVal e As Cydalio.Win.Controls.CPHeaderClickEventArgs)
        Dim mvarSmartPanel As Win.Controls.SmartPanel
        Dim mvarHeader As Win.Controls.CPHeader
        Dim mvarError As Common.ErrorInfo.ApplicationError
        Dim fErrorType, fPivotType, fCheck, fPivot As Boolean

        fCheck = MySender Is Nothing
        If fCheck Then
            Exit Sub
        End If

        fCheck = Not MySender.GetType Is GetType(Win.Controls.SmartPanel)
        If fCheck Then
            Exit Sub
        End If

        mvarSmartPanel = CType(MySender, Win.Controls.SmartPanel)
        fCheck = mvarSmartPanel.CPHeaders.Count > 0
        If fCheck Then
            mvarHeader = mvarSmartPanel.CPHeaders(0)
            ' A header with no Tag means there is no error to show, so nothing further is checked.
            fCheck = mvarHeader.Tag Is Nothing
            If fCheck Then
                Exit Sub
            End If

            fErrorType = True
            ' fErrorType is always True, so this is simply an exact type test on the Tag.
            fCheck = fErrorType = (mvarHeader.Tag.GetType Is GetType(Common.ErrorInfo.ApplicationError))
            If fCheck Then
                mvarError = CType(mvarHeader.Tag, Common.ErrorInfo.ApplicationError)
                MessageBox.Show(mvarError.Description, mvarError.Source)
            End If

            fCheck = mvarSmartPanel.Controls.Count = 0
            If fCheck Then
                Exit Sub
            End If

            fCheck = mvarSmartPanel.Controls.Count > 0
            If fCheck Then
                fPivotType = True
                fPivot = fPivotType = (mvarSmartPanel.Controls.Item(0).GetType.BaseType Is GetType(Win.OLAP.PivotTable))
                If fPivot Then
                    Exit Sub
                End If
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Raises the Busy event for the panel, cancels the query of its hosted control when it is an
    ''' IQuery, and then activates the panel.
    ''' </summary>
    Protected Overrides Sub OnSmartPanelBusyClick(ByRef MySender As Object, ByVal e As Cydalio.Win.Controls.CPHeaderClickEventArgs)
        Dim mvarSmartPanel As Win.Controls.SmartPanel
        Dim mvarType As Type
        Dim fBusy As Boolean

        fBusy = MySender Is Nothing
        If fBusy Then
            Exit Sub
        End If

        fBusy = Not MySender.GetType Is GetType(Win.Controls.SmartPanel)
        If fBusy Then
            Exit Sub
        End If

        Me.OnSmartPanelEventHandler(CType(MySender, Win.Controls.SmartPanel), CVSmartPanelEvents.Busy, Nothing)

        mvarSmartPanel = CType(MySender, Win.Controls.SmartPanel)
        fBusy = mvarSmartPanel.Controls.Count > 0
        If fBusy Then
            ' Only the first child control is examined, so a query control placed at a later index
            ' is not cancelled.
            mvarType = mvarSmartPanel.Controls.Item(0).GetType.GetInterface(GetType(IQuery).Name)
            fBusy = Not mvarType Is Nothing AndAlso mvarType.IsInterface
            If fBusy Then
                CType(mvarSmartPanel.Controls.Item(0), IQuery).CancelQuery()
            End If
        End If

        OnSmartPanelChanged(MySender, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Makes the sender the single active panel and raises Changed, but only when the active panel
    ''' actually changes.
    ''' </summary>
    Protected Overrides Sub OnSmartPanelChanged(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim fCheck, fChangedPanel As Boolean

        fCheck = MySender Is Nothing
        If fCheck Then
            Exit Sub
        End If

        fCheck = Not MySender.GetType Is GetType(Win.Controls.SmartPanel)
        If fCheck Then
            Exit Sub
        End If

        fCheck = Not mvarCurrentPanel Is Nothing
        If fCheck Then
            ' Panels are compared by Name. Clicking a panel that has the same name as the active
            ' one changes nothing.
            fChangedPanel = Not mvarCurrentPanel.Name.Equals(CType(MySender, Win.Controls.SmartPanel).Name)
            If fChangedPanel Then
                ' The old panel repaints without its children while the new one repaints with
                ' them, updating both active looks.
                mvarCurrentPanel.Invalidate(False)
                mvarCurrentPanel.IsActive = False
                mvarCurrentPanel = CType(MySender, Win.Controls.SmartPanel)
                mvarCurrentPanel.IsActive = True
                mvarCurrentPanel.Invalidate(True)
                OnSmartPanelEventHandler(mvarCurrentPanel, CVSmartPanelEvents.Changed, Nothing)
            End If
        Else
            ' For the first panel ever seen, there is no previous panel to deactivate.
            mvarCurrentPanel = CType(MySender, Win.Controls.SmartPanel)
            mvarCurrentPanel.IsActive = True
            mvarCurrentPanel.Invalidate(True)
            OnSmartPanelEventHandler(mvarCurrentPanel, CVSmartPanelEvents.Changed, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Pivot table events are accepted and ignored by this sheet.
    ''' </summary>
    Protected Overrides Sub OnPivotTableEventChanged(ByRef MySender As Win.OLAP.PivotTable, ByVal MyProperty As Win.OLAP.PivotTableEvents, ByRef MyData As Object)
    End Sub

End Class
