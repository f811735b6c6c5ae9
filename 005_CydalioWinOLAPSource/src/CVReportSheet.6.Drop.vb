' Routes an object dropped on the sheet to the handler for its kind. It compares the object's
' exact runtime type, so a subclass of a listed type matches no case and the drop is ignored. Most
' kinds go straight to the matching DropItemOnCurrentPanel overload. A solution file is taken only
' by an empty current panel: its panel types that carry a query in Tag are counted, a single one
' is loaded into the current panel through AddPanelSource, and two or more are handed to the
' SolutionFile overload.
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Partial Public MustInherit Class CVReportSheet
    Inherits C1.Win.C1Command.C1DockingTabPage
    Implements Cydalio.Common.IColorSchema, Cydalio.Common.ILocalization

    Public Overridable Sub DropItemOnPanel(ByVal MyDataObject As Object)

        ' A null drop carries nothing to place and would fail on GetType in the cases below.
        If MyDataObject Is Nothing Then
            Exit Sub
        End If

        ' Select Case True runs the first case whose condition is True; the compared types are
        ' distinct, so at most one case matches.
        Select Case True
            Case MyDataObject.GetType Is GetType(Cydalio.Solutions.DataSource)
                DropItemOnCurrentPanel(CType(MyDataObject, Cydalio.Solutions.DataSource))
            Case MyDataObject.GetType Is GetType(Cydalio.Solutions.SolutionFile)
                ' A file fills the current panel only when the panel is empty; dropping it onto a
                ' panel that already holds a control does nothing.
                If mvarCurrentPanel.Controls.Count > 0 Then
                    Exit Sub
                End If

                Dim File As Cydalio.Solutions.SolutionFile = CType(MyDataObject, Cydalio.Solutions.SolutionFile)
                Dim SheetTypes As Cydalio.Solutions.ReportSheetTypes

                SheetTypes = File.ReportSheetTypes

                ' Counts only panel types that have a source (Tag), across every sheet and group in
                ' the file. For example, two groups with one sourced panel each give 2.
                Dim PanelCount As Integer = 0
                For Each SheetTypeItem As Cydalio.Solutions.ReportSheetType In SheetTypes
                    For Each GroupType As Cydalio.Solutions.ReportGroupType In SheetTypeItem.ReportGroupTypes
                        If GroupType.ReportPanelTypes IsNot Nothing AndAlso GroupType.ReportPanelTypes.Count > 0 Then
                            For Each PanelType As Cydalio.Solutions.ReportPanelType In GroupType.ReportPanelTypes
                                If PanelType.Tag IsNot Nothing Then
                                    PanelCount += 1
                                End If
                            Next
                        End If
                    Next
                Next

                ' With exactly one sourced panel type, this second walk reaches it once. The
                ' current panel's Tag becomes that ReportPanelType, which AddPanelSource reads to
                ' build and run its query in this panel. With zero sourced panel types, neither
                ' branch runs and the drop does nothing.
                If PanelCount = 1 Then
                    For Each SheetTypeItem As Cydalio.Solutions.ReportSheetType In SheetTypes
                        For Each GroupType As Cydalio.Solutions.ReportGroupType In SheetTypeItem.ReportGroupTypes
                            If GroupType.ReportPanelTypes IsNot Nothing AndAlso GroupType.ReportPanelTypes.Count > 0 Then
                                For Each PanelType As Cydalio.Solutions.ReportPanelType In GroupType.ReportPanelTypes
                                    If PanelType.Tag IsNot Nothing Then
                                        mvarCurrentPanel.Tag = PanelType
                                        AddPanelSource(mvarCurrentPanel)
                                    End If
                                Next
                            End If
                        Next
                    Next
                ElseIf PanelCount > 1 Then
                    ' Two or more sourced panel types are not placed here; the whole file goes to
                    ' the SolutionFile overload instead.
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
