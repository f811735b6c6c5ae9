' Adds data sources for each smart panel of the sheet's panel viewers, but only when the sheet is
' not public, _tree is set, and its parent is a DesignDialog with docked tab pages. The report
' type chooses business or standard handling, then AddPanelSource runs for that panel.
Imports Cydalio.Win.OLAP.Const
Imports Cydalio.Win.OLAP.Source.Const
Imports Cydalio.Common.Localization
Imports Cydalio.Common
Imports C1.Win.C1Command
Imports System.Drawing.Printing
Imports C1.C1Excel
Imports Cydalio.Win.OLAP.Source.Interface
Imports Cydalio.Win.Controls
Imports System.IO.IsolatedStorage
Imports Cydalio.Win.Shared.Localization.Const
Imports Cydalio.Win.OLAP.Source.Helper

Partial Public MustInherit Class CVReportSheet
    Inherits C1.Win.C1Command.C1DockingTabPage

#Region "Add Report Part"

#Region "Add Panel Sources"

    Protected Overridable Sub AddPanelSources()
        ' TryCast comes first so that, through AndAlso short-circuiting, the CType that follows
        ' never runs on another kind of form.
        If Not IsPublic AndAlso _tree _
                AndAlso Not TryCast(ParentForm, DesignDialog) Is Nothing _
                AndAlso CType(ParentForm, DesignDialog).DockPanel.Manager.DockingTabs.PageCount > 0 Then
            For Each panelViewer As SmartPanelViewer In Panels
                ' Viewers that are Nothing or have no smart panels are skipped.
                If Not panelViewer Is Nothing AndAlso Not panelViewer.SmartPanels Is Nothing AndAlso panelViewer.SmartPanels.Count > 0 Then
                    Dim sp As SmartPanel
                    For Each s In panelViewer.SmartPanels
                        sp = CType(s, SmartPanel)

                        Select Case ReportType
                            Case ReportTypeEnum.Analytical, ReportTypeEnum.AnalyticalQuery
                                AddPanelSourceStandard(sp)
                            Case ReportTypeEnum.Business

                                AddPanelSourceBusiness(sp)
                            Case Else
                                ' Other report types get business handling under an Enterprise
                                ' license or when DesignerItemsControl holds more than two items
                                ' (Count 3 gives 2 > 1).
                                If (Not License Is Nothing AndAlso License.LicenseType = Common.Constants.LicenseEnum.Enterprise) _
                                    OrElse (DesignerItemsControl.Count - 1 > 1 AndAlso DesignerItemsControl.Count - 1 > 1) Then
                                    AddPanelSourceBusiness(sp)
                                Else
                                    AddPanelSourceStandard(sp)
                                End If
                        End Select

                        ' This runs after whichever branch ran above.
                        AddPanelSource(sp)

                    Next

                End If
            Next


        End If
    End Sub

#End Region


#End Region

End Class
