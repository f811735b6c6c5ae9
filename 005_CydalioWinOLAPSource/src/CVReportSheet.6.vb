' Partial part of an abstract docking tab page that exposes the sheet's current smart panel and
' group, its type and a lazily created ID, plus empty overridable hooks for pivot table,
' segmentation, KPI viewer and smart panel events. When no panel has been stored, CurrentPanel and
' CurrentGroup fall back to the first panel of the main panel's first group. Derived sheets
' override the hooks they need.
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Partial Public MustInherit Class CVReportSheet
    Inherits C1.Win.C1Command.C1DockingTabPage
    Implements Cydalio.Common.IColorSchema, Cydalio.Common.ILocalization

    Public Overridable ReadOnly Property CurrentPanel() As SmartPanel
        Get
            ' With no stored panel, the first panel of the first group is returned but not stored
            ' in mvarCurrentPanel. If there are no groups, or the first group has no panels,
            ' execution falls through and returns Nothing.
            If mvarCurrentPanel Is Nothing Then
                Dim HasItems As Boolean = Me.MainPanel.SmartPanelGroups IsNot Nothing AndAlso Me.MainPanel.SmartPanelGroups.Count > 0
                If HasItems Then
                    ' CType raises InvalidCastException if the first group is not a
                    ' SmartPanelViewer.
                    Dim Viewer As SmartPanelViewer = CType(Me.MainPanel.SmartPanelGroups(0), SmartPanelViewer)
                    HasItems = Viewer.SmartPanels IsNot Nothing AndAlso Viewer.SmartPanels.Count > 0
                    If HasItems Then
                        Return Viewer.SmartPanels(0)
                    End If
                End If
            End If
            Return mvarCurrentPanel
        End Get
    End Property

    Public Overridable ReadOnly Property CurrentGroup() As SmartPanelViewer
        Get
            ' The fallback follows the same path as CurrentPanel, so both properties name the same
            ' panel when nothing is stored. With no groups or no panels, the result is Nothing.
            If mvarCurrentPanel Is Nothing Then
                Dim HasItems As Boolean = Me.MainPanel.SmartPanelGroups IsNot Nothing AndAlso Me.MainPanel.SmartPanelGroups.Count > 0
                If HasItems Then
                    Dim Viewer As SmartPanelViewer = CType(Me.MainPanel.SmartPanelGroups(0), SmartPanelViewer)
                    HasItems = Viewer.SmartPanels IsNot Nothing AndAlso Viewer.SmartPanels.Count > 0
                    If HasItems Then
                        ' The result is the panel's Parent rather than Viewer, which matches the
                        ' stored-panel branch below.
                        Return CType(Viewer.SmartPanels(0).Parent, SmartPanelViewer)
                    End If
                End If
                Return Nothing
            End If
            Return CType(mvarCurrentPanel.Parent, SmartPanelViewer)
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored value, unlike SheetType, which is fixed in the base class.
    ''' </summary>
    Public Overridable ReadOnly Property ReportSheetType() As Cydalio.Solutions.ReportSheetType
        Get
            Return mvarReportSheetType
        End Get
    End Property

    ''' <summary>
    ''' Derived sheets override this. The base class always reports SingleReport (the standard sheet), whatever
    ''' mvarReportSheetType holds.
    ''' </summary>
    Public Overridable ReadOnly Property SheetType() As Cydalio.Solutions.ReportSheetTypeEnum
        Get
            Return Cydalio.Solutions.ReportSheetTypeEnum.SingleReport
        End Get
    End Property

    Public Overridable Property SheetID() As String
        Get
            ' The ID is generated on the first read and then cached, so later reads return the
            ' same value. Assigning Nothing or an empty string makes the next read generate a new
            ' ID.
            If String.IsNullOrEmpty(mvarSheetID) Then
                mvarSheetID = Cydalio.Common.Strings.GuidHelper.GetGUID(False, True)
            End If
            Return mvarSheetID
        End Get
        Set(ByVal value As String)
            mvarSheetID = value
        End Set
    End Property

    ''' <summary>
    ''' This hook and the ones after it are empty in the base class. The ByRef parameters let an
    ''' override replace the sender or data that the caller then sees.
    ''' </summary>
    Protected Overridable Sub OnPivotTableEventChanged(ByRef MySender As PivotTable, ByVal MyProperty As Cydalio.Win.OLAP.PivotTableEvents, ByRef MyData As Object)

    End Sub

    Protected Overridable Sub OnSegmentationControlEventChanged(ByVal MySender As Cydalio.BIAnalysis.Segmentation.SegmentationControl, ByVal MyProperty As Cydalio.BIAnalysis.Segmentation.SegmentationEvents, ByRef MyData As Object)

    End Sub

    Protected Overridable Sub OnKPIViewerSourceEventChanged(ByRef MySender As KPIViewerSource, ByVal MyProperty As KPIViewerSourceProperty, ByRef MyData As Object)

    End Sub

    Protected Overridable Sub OnSmartPanelDragDrop(ByVal MySender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

    End Sub

    Protected Overridable Sub OnSmartPanelDragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

    End Sub

    Protected Overridable Sub OnSmartPanelHeaderClick(ByRef MySender As Object, ByVal e As Cydalio.Win.Controls.CPHeaderClickEventArgs)

    End Sub

    Protected Overridable Sub OnSmartPanelBusyClick(ByRef Sender As Object, ByVal e As CPHeaderClickEventArgs)

    End Sub

    Protected Overridable Sub OnSmartPanelErrorClick(ByRef Sender As Object, ByVal e As CPHeaderClickEventArgs)

    End Sub

    Protected Overridable Sub OnSmartPanelChanged(ByVal MySender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>A click into a panel's content gives it the focus: the panel becomes current, as by a header click.</summary>
    Protected Overridable Sub SmartPanel_Enter(ByVal MySender As Object, ByVal e As System.EventArgs)
        ' Entering a panel goes through the same hook as a panel change, so one override of
        ' OnSmartPanelChanged covers both.
        OnSmartPanelChanged(MySender, e)
    End Sub

End Class
