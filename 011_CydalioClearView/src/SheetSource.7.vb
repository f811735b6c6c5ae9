' Pushes sheet-level state down to the controls hosted in the sheet's panels. Both properties walk
' MainPanel's SmartPanelGroups and, within each group, its SmartPanels. For each panel they look
' only at the first child control and act only when that control implements the relevant
' interface. CurrentEvent stores the new event and re-runs queries on IQuery controls when the
' event is InsertLegend. Languages hands the owner document's language to ILocalization controls.
Imports Cydalio.Common.Constants
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP
Imports Cydalio.OlapParser
Partial Public Class SheetSource
    Inherits CVReportSheet


    ''' <summary>
    ''' Example: setting InsertLegend twice in a row refreshes the queries only on the first set,
    ''' because the second set finds the stored value equal.
    ''' </summary>
    Public Overrides Property CurrentEvent() As CVDocumentEvents
        Get
            Return mvarCurrentEvent
        End Get
        Set(ByVal Value As CVDocumentEvents)
            Dim Ctrl As SmartPanel
            Dim lParentType As Type
            Dim lPivotTable As SmartPanelViewer
            Dim ReDraw As Boolean

            ' Setting the same event again skips the walk over all panels.
            ReDraw = (mvarCurrentEvent <> Value)
            If ReDraw Then
                mvarCurrentEvent = Value

                ' If there are no groups, or the collection is empty, the new event is still
                ' stored but no control is touched.
                If Not MainPanel.SmartPanelGroups Is Nothing AndAlso MainPanel.SmartPanelGroups.Count > 0 Then
                    For Each lPivotTable In MainPanel.SmartPanelGroups
                        If Not lPivotTable.SmartPanels Is Nothing AndAlso lPivotTable.SmartPanels.Count > 0 Then
                            For Each Ctrl In lPivotTable.SmartPanels
                                ' Panels without child controls are skipped, and later children
                                ' besides Controls(0) are never inspected.
                                If Ctrl.Controls.Count > 0 Then
                                    ' GetInterface looks the interface up by its simple name and
                                    ' returns Nothing when the control does not implement it. That
                                    ' check guards the cast below.
                                    lParentType = Ctrl.Controls(0).GetType.GetInterface(GetType(IQuery).Name)

                                    ' Any other event value is stored without effect on controls,
                                    ' so switching away from InsertLegend refreshes nothing.
                                    If Not lParentType Is Nothing AndAlso lParentType.IsInterface Then
                                        ' Only InsertLegend runs the query again.
                                        If mvarCurrentEvent = CVDocumentEvents.InsertLegend Then CType(Ctrl.Controls(0), IQuery).RefreshQuery()
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            End If
        End Set
    End Property

    Public Overrides Sub ResetLanguage()


    End Sub

    ''' <summary>
    ''' Reads and writes both use the owner document's language. Each panel's first control that
    ''' implements ILocalization receives it.
    ''' </summary>
    Public Overrides Property Languages() As Constants.LanguageEnum
        Get
            Return OwnerDocument.Languages
        End Get
        Set(ByVal Language As Constants.LanguageEnum)
            Dim Ctrl As SmartPanel
            Dim lParentType As Type
            Dim lPivotTable As SmartPanelViewer

            ' Unlike CurrentEvent, there is no change check here, so every set walks all panels
            ' even when the language is the same.
            If Not MainPanel.SmartPanelGroups Is Nothing AndAlso MainPanel.SmartPanelGroups.Count > 0 Then
                For Each lPivotTable In MainPanel.SmartPanelGroups
                    If Not lPivotTable.SmartPanels Is Nothing AndAlso lPivotTable.SmartPanels.Count > 0 Then
                        For Each Ctrl In lPivotTable.SmartPanels
                            If Ctrl.Controls.Count > 0 Then
                                ' This uses the same first-control interface lookup as
                                ' CurrentEvent, here for ILocalization.
                                lParentType = Ctrl.Controls(0).GetType.GetInterface(GetType(ILocalization).Name)

                                If Not lParentType Is Nothing AndAlso lParentType.IsInterface Then
                                    CType(Ctrl.Controls(0), ILocalization).Languages = OwnerDocument.Languages
                                End If
                            End If
                        Next
                    End If
                Next
            End If
        End Set
    End Property

End Class
