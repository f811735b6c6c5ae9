Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Partial Public MustInherit Class CVReportSheet
    Inherits C1.Win.C1Command.C1DockingTabPage
    Implements Cydalio.Common.IColorSchema, Cydalio.Common.ILocalization

    Public Overridable ReadOnly Property CurrentPanel() As SmartPanel
        Get
            ' When no panel has been chosen, this falls back to the first panel of the first
            ' viewer without storing it. It returns Nothing if there are no viewers or no panels.
            If mvarCurrentPanel Is Nothing Then
                Dim HasItems As Boolean = Me.MainPanel.SmartPanelGroups IsNot Nothing AndAlso Me.MainPanel.SmartPanelGroups.Count > 0
                If HasItems Then
                    Dim Viewer As SmartPanelViewer = CType(Me.MainPanel.SmartPanelGroups(0), SmartPanelViewer)
                    HasItems = Viewer.SmartPanels IsNot Nothing AndAlso Viewer.SmartPanels.Count > 0
                    If HasItems Then
                        Return CType(Viewer.SmartPanels(0), SmartPanel)
                    End If
                End If
            End If
            Return mvarCurrentPanel
        End Get
    End Property

    Public Overridable ReadOnly Property CurrentGroup() As SmartPanelViewer
        Get
            ' The group is always the parent of the panel: the chosen panel if set, otherwise the
            ' first panel of the first viewer.
            If mvarCurrentPanel Is Nothing Then
                Dim HasItems As Boolean = Me.MainPanel.SmartPanelGroups IsNot Nothing AndAlso Me.MainPanel.SmartPanelGroups.Count > 0
                If HasItems Then
                    Dim Viewer As SmartPanelViewer = CType(Me.MainPanel.SmartPanelGroups(0), SmartPanelViewer)
                    HasItems = Viewer.SmartPanels IsNot Nothing AndAlso Viewer.SmartPanels.Count > 0
                    If HasItems Then
                        Return CType(Viewer.SmartPanels(0).Parent, SmartPanelViewer)
                    End If
                End If
                ' No viewers, or a first viewer with no panels, means there is no group.
                Return Nothing
            End If
            Return CType(mvarCurrentPanel.Parent, SmartPanelViewer)
        End Get
    End Property

    Public Overridable ReadOnly Property ReportSheetType() As Cydalio.Solutions.ReportSheetType
        Get
            Return mvarReportSheetType
        End Get
    End Property

    ''' <summary>
    ''' Derived sheets override this. The base class always reports Standard, whatever
    ''' mvarReportSheetType holds.
    ''' </summary>
    Public Overridable ReadOnly Property SheetType() As Cydalio.Solutions.ReportSheetTypeEnum
        Get
            Return Cydalio.Solutions.ReportSheetTypeEnum.Standard
        End Get
    End Property

    Public Overridable Property SheetID() As String
        Get
            ' The ID is generated on first read and kept afterwards. Setting it to Nothing or an
            ' empty string makes the next read generate a new one.
            If String.IsNullOrEmpty(mvarSheetID) Then
                mvarSheetID = Cydalio.Common.Utilities.GenerateUniqueID(False, True)
            End If
            Return mvarSheetID
        End Get
        Set(ByVal value As String)
            mvarSheetID = value
        End Set
    End Property

    ''' <summary>
    ''' Empty hooks that derived sheets override to react to child-control events. The base class
    ''' does nothing.
    ''' </summary>
    Protected Overridable Sub OnPivotTableEventChanged(ByRef MySender As PivotTable, ByVal MyProperty As Cydalio.Win.OLAP.PivotTableEvents, ByRef MyData As Object)

    End Sub

    Protected Overridable Sub OnSegmentationControlEventChanged(ByVal MySender As Cydalio.BIAnalysis.Segmentation.SegmentationControl, ByVal MyProperty As Cydalio.BIAnalysis.Segmentation.SegmentationEvents, ByRef MyData As Object)

    End Sub

    Protected Overridable Sub OnKPIViewerSourceEventChanged(ByRef MySender As Source.KPIViewerSource, ByVal MyProperty As Source.KPIViewerSourceProperty, ByRef MyData As Object)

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

    Public Overridable Sub DropItemOnPanel(ByVal MyDataObject As Object)

        ' A null drop is ignored.
        If MyDataObject Is Nothing Then
            Exit Sub
        End If

        Select Case True
            ' Type checks are exact, so a subclass of a listed type matches no case. Any unlisted
            ' type is ignored without error.
            Case MyDataObject.GetType Is GetType(Cydalio.Solutions.DataSource)
                DropItemOnCurrentPanel(CType(MyDataObject, Cydalio.Solutions.DataSource))
            Case MyDataObject.GetType Is GetType(Cydalio.Solutions.SolutionFile)
                ' Reads the field, not CurrentPanel, so the first-panel fallback does not apply
                ' here. A solution file is only loaded into a panel that has no child controls
                ' yet.
                If mvarCurrentPanel.Controls.Count > 0 Then
                    Exit Sub
                End If

                Dim File As Cydalio.Solutions.SolutionFile = CType(MyDataObject, Cydalio.Solutions.SolutionFile)
                Dim SheetTypes As Cydalio.Solutions.ReportSheetTypes

                SheetTypes = File.ReportSheetTypes

                ' Counts only panel types that have a PanelSource, across every sheet and group in
                ' the file. For example, two groups with one sourced panel each give 2.
                Dim PanelCount As Integer = 0
                For Each SheetTypeItem As Cydalio.Solutions.ReportSheetType In SheetTypes
                    For Each GroupType As Cydalio.Solutions.ReportGroupType In SheetTypeItem.ReportGroupTypes
                        If GroupType.ReportPanelTypes IsNot Nothing AndAlso GroupType.ReportPanelTypes.Count > 0 Then
                            For Each PanelType As Cydalio.Solutions.ReportPanelType In GroupType.ReportPanelTypes
                                If PanelType.PanelSource IsNot Nothing Then
                                    PanelCount += 1
                                End If
                            Next
                        End If
                    Next
                Next

                ' Exactly one sourced panel loads into the current panel. More than one hands the
                ' whole file to DropSolutionFile. Zero does nothing.
                If PanelCount = 1 Then
                    For Each SheetTypeItem As Cydalio.Solutions.ReportSheetType In SheetTypes
                        For Each GroupType As Cydalio.Solutions.ReportGroupType In SheetTypeItem.ReportGroupTypes
                            If GroupType.ReportPanelTypes IsNot Nothing AndAlso GroupType.ReportPanelTypes.Count > 0 Then
                                For Each PanelType As Cydalio.Solutions.ReportPanelType In GroupType.ReportPanelTypes
                                    If PanelType.PanelSource IsNot Nothing Then
                                        ' The panel type reaches the Add routines only through
                                        ' Tag, so it is set before each call.
                                        mvarCurrentPanel.Tag = PanelType
                                        ' Branches on the stored sheet type, not on the SheetType
                                        ' property, which returns Standard unless overridden.
                                        Select Case Me.ReportSheetType.SheetType
                                            Case Cydalio.Solutions.ReportSheetTypeEnum.Standard
                                                AddPanelSourceStandard(mvarCurrentPanel)
                                            Case Cydalio.Solutions.ReportSheetTypeEnum.Business
                                                AddPanelSourceBusiness(mvarCurrentPanel)
                                            Case Else
                                                AddPanelSource(mvarCurrentPanel)
                                        End Select
                                    End If
                                Next
                            End If
                        Next
                    Next
                ElseIf PanelCount > 1 Then
                    DropItemOnCurrentPanel(File)
                End If
            Case MyDataObject.GetType Is GetType(Cydalio.Win.Controls.SmartPanel)
                DropItemOnCurrentPanel(CType(MyDataObject, Cydalio.Win.Controls.SmartPanel))
            Case MyDataObject.GetType Is GetType(SQLTable)
                DropItemOnCurrentPanel(CType(MyDataObject, SQLTable))
            Case MyDataObject.GetType Is GetType(DAXTable)
                DropItemOnCurrentPanel(CType(MyDataObject, DAXTable))
            Case MyDataObject.GetType Is GetType(AdomdPivotTable)
                DropItemOnCurrentPanel(CType(MyDataObject, AdomdPivotTable))
            Case MyDataObject.GetType Is GetType(Cydalio.BIAnalysis.Segmentation.AdomdSegmentationControl)
                DropItemOnCurrentPanel(CType(MyDataObject, Cydalio.BIAnalysis.Segmentation.AdomdSegmentationControl))
            Case MyDataObject.GetType Is GetType(WebBrowserSource)
                DropItemOnCurrentPanel(CType(MyDataObject, WebBrowserSource))
            Case MyDataObject.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Report)
                DropItemOnCurrentPanel(CType(MyDataObject, Cydalio.ReportingServices.ObjectModel.Report))
            Case MyDataObject.GetType Is GetType(Cydalio.OlapParser.ParserBuilder)
                DropItemOnCurrentPanel(CType(MyDataObject, Cydalio.OlapParser.ParserBuilder))
        End Select

    End Sub

End Class
