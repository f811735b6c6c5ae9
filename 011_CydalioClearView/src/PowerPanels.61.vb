' Previews the dashboard widgets of the form's current multi-sheet report through the C1 preview
' library, choosing between one single document and one combined document by how many widgets
' qualify. Print walks each report sheet, then its main panel's groups, then each group's panels,
' and looks only at the first control of every panel. A control qualifies when its type implements
' IQuery and its direct base type is PivotTable, PivotGraph or SegmentationControl. The same walk
' runs once to count and again to build documents, so both passes must keep the same test. Grids
' go through a PrintingWrapper, charts through CVPrintDocument.InsertC1Chart2D, and segmentation
' controls are drawn to a bitmap and rendered as an image.
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports C1.Win.C1FlexGrid

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents

    ''' <summary>
    ''' Counts the printable widgets on every sheet of the active report, then previews one widget
    ''' on its own or several as one combined document. Failures are caught, and most are reported
    ''' to the user in a message.
    ''' </summary>
    Private Sub Print()
        ' With no open document there is nothing to inspect, so the method returns before the Try
        ' and shows no message.
        If Me.CurrentDocument Is Nothing Then Exit Sub
        Try
            ' TryCast gives Nothing for any other document type; the next line then throws, and the
            ' outer Catch ends the method without printing.
            Dim mReport As DockMultiReport = TryCast(Me.CurrentDocument, DockMultiReport)
            ' A report without sheets ends here quietly, before any counting.
            If mReport.CVReportSheets.Count = 0 Then Exit Sub

            ' First pass: widgetCount only tallies qualifying controls and nothing is printed
            ' here; its value alone picks the branch of the Select Case below.
            Dim widgetCount As Integer = 0
            Dim sheetSrc As SheetSource
            For Each sheetSrc In mReport.CVReportSheets
                ' Groups and panels collections that are Nothing or empty are skipped rather than
                ' iterated.
                If Not sheetSrc.MainPanel.SmartPanelGroups Is Nothing AndAlso sheetSrc.MainPanel.SmartPanelGroups.Count > 0 Then
                    Dim pnlViewer As SmartPanelViewer
                    For Each pnlViewer In sheetSrc.MainPanel.SmartPanelGroups
                        If Not pnlViewer.SmartPanels Is Nothing AndAlso pnlViewer.SmartPanels.Count > 0 Then
                            Dim smartPanelObj As SmartPanel
                            For Each smartPanelObj In pnlViewer.SmartPanels
                                ' Only Controls(0) of a panel is examined, so any further controls
                                ' in the same panel never count or print.
                                If smartPanelObj.Controls.Count > 0 Then
                                    Dim iq As Type
                                    ' GetInterface looks the interface up by the full name that
                                    ' ToString gives and returns Nothing when the control's type
                                    ' does not implement IQuery, which rules the control out
                                    ' before its base type is checked.
                                    iq = smartPanelObj.Controls(0).GetType.GetInterface(GetType(Cydalio.Solutions.IQuery).ToString)
                                    If Not iq Is Nothing AndAlso iq.IsInterface Then
                                        ' BaseType Is compares the immediate parent type exactly:
                                        ' a control class that derives directly from PivotTable
                                        ' counts, while a plain PivotTable instance, or a class
                                        ' two levels below it, does not.
                                        If smartPanelObj.Controls(0).GetType.BaseType Is GetType(PivotTable) Then
                                            widgetCount = widgetCount + 1
                                        Else
                                            If smartPanelObj.Controls(0).GetType.BaseType Is GetType(PivotGraph) Then
                                                widgetCount = widgetCount + 1
                                            Else
                                                If smartPanelObj.Controls(0).GetType.BaseType Is GetType(Cydalio.BIAnalysis.Segmentation.SegmentationControl) Then
                                                    widgetCount = widgetCount + 1
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            Next
            ' Example: a report holding one pivot grid subclass and one chart subclass, both
            ' implementing IQuery, gives widgetCount 2 and takes the combined branch; with only
            ' the chart it is 1 and takes the single-document branch.
            Select Case widgetCount
                ' No qualifying widget means no preview and no message.
                Case Is = 0
                    Exit Sub
                Case Is = 1

                    ' Second pass repeats the exact tests of the counting loop, so the one control
                    ' that was counted is the only one that reaches a print call here.
                    For Each sheetSrc In mReport.CVReportSheets
                        If Not sheetSrc.MainPanel.SmartPanelGroups Is Nothing AndAlso sheetSrc.MainPanel.SmartPanelGroups.Count > 0 Then
                            Dim pnlViewer As SmartPanelViewer
                            For Each pnlViewer In sheetSrc.MainPanel.SmartPanelGroups
                                If Not pnlViewer.SmartPanels Is Nothing AndAlso pnlViewer.SmartPanels.Count > 0 Then
                                    Dim smartPanelObj As SmartPanel
                                    For Each smartPanelObj In pnlViewer.SmartPanels
                                        If smartPanelObj.Controls.Count > 0 Then
                                            Dim iq As Type
                                            iq = smartPanelObj.Controls(0).GetType.GetInterface(GetType(Cydalio.Solutions.IQuery).ToString)
                                            If Not iq Is Nothing AndAlso iq.IsInterface Then
                                                If smartPanelObj.Controls(0).GetType.BaseType Is GetType(PivotTable) Then
                                                    Dim pvtTable As PivotTable = CType(smartPanelObj.Controls(0), PivotTable)
                                                    Dim printDocument As C1.C1Preview.C1PrintDocument
                                                    ' Errors while building or previewing a grid
                                                    ' document are shown to the user; the chart and
                                                    ' segmentation branches below catch theirs and
                                                    ' discard them without a message.
                                                    Try
                                                        Dim printWrapper As PrintingWrapper = New PrintingWrapper(pvtTable)
                                                        Dim printInfo As C1FlexGridPrintInfo
                                                        printInfo = New C1FlexGridPrintInfo
                                                        ' MakeDoc receives the form's page settings, a fresh
                                                        ' default C1FlexGridPrintInfo and LongPrintOperation
                                                        ' as a delegate, and returns the finished
                                                        ' C1PrintDocument; orientation is not forced here,
                                                        ' unlike the combined branch.
                                                        printDocument = printWrapper.MakeDoc(Me.CVPageSettings, printInfo, AddressOf LongPrintOperation)
                                                        printDocument.Preview()
                                                    Catch ex As Exception
                                                        MessageBox.Show(ex.Message, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                                    End Try

                                                Else
                                                    If smartPanelObj.Controls(0).GetType.BaseType Is GetType(PivotGraph) Then
                                                        Try
                                                            ' A new CVPrintDocument built from the form's page
                                                            ' settings holds just this one chart.
                                                            Dim printDocument As CVPrintDocument = New CVPrintDocument(Me.CVPageSettings)
                                                            Dim pvtGraph As PivotGraph = DirectCast(smartPanelObj.Controls(0), PivotGraph)
                                                            ' StartDoc and EndDoc bracket the chart insertion,
                                                            ' and Preview comes only after EndDoc so the
                                                            ' document is complete when it is shown.
                                                            printDocument.StartDoc()
                                                            printDocument.InsertC1Chart2D(pvtGraph)
                                                            printDocument.EndDoc()
                                                            printDocument.Preview()

                                                        Catch ex As Exception
                                                        End Try

                                                    Else
                                                        If smartPanelObj.Controls(0).GetType.BaseType Is GetType(Cydalio.BIAnalysis.Segmentation.SegmentationControl) Then

                                                            Try

                                                                Dim printDocument As CVPrintDocument = New CVPrintDocument(Me.CVPageSettings)
                                                                Dim bm As Bitmap
                                                                Dim segButtonControl As Cydalio.BIAnalysis.Segmentation.SegmentationControl
                                                                Dim imgAlign As C1.C1Preview.ImageAlign
                                                                segButtonControl = DirectCast(smartPanelObj.Controls(0), Cydalio.BIAnalysis.Segmentation.SegmentationControl)
                                                                ' The segmentation image is always laid out in
                                                                ' landscape, overriding whatever orientation
                                                                ' CVPageSettings supplied.
                                                                printDocument.PageLayouts.Default.PageSettings.Landscape = True
                                                                printDocument.DefaultUnit = CType(5, C1.C1Preview.UnitTypeEnum)
                                                                printDocument.StartDoc()
                                                                ' The bitmap takes the control's current pixel size;
                                                                ' a control with zero width or height makes the
                                                                ' Bitmap constructor throw, and the surrounding
                                                                ' Catch discards that.
                                                                bm = New Bitmap(segButtonControl.Width, segButtonControl.Height)
                                                                ' Using disposes bm only after Preview returns, so
                                                                ' the image stays valid while the document is
                                                                ' rendered and shown.
                                                                Using bm
                                                                    ' The rectangle starts at 0,0 and matches the bitmap
                                                                    ' size, so the whole control is captured without
                                                                    ' scaling.
                                                                    DrawControlToBitmap(segButtonControl, bm, New Rectangle(0, 0, segButtonControl.Width, segButtonControl.Height))
                                                                    imgAlign = New C1.C1Preview.ImageAlign
                                                                    ' BestFit with KeepAspectRatio scales the image into
                                                                    ' the 100% by 100% area without distortion; for
                                                                    ' example an 800 by 400 control keeps its 2:1 shape
                                                                    ' and is centred horizontally.
                                                                    imgAlign.BestFit = True
                                                                    imgAlign.AlignHorz = C1.C1Preview.ImageAlignHorzEnum.Center
                                                                    imgAlign.KeepAspectRatio = True
                                                                    printDocument.RenderImage(bm, New C1.C1Preview.Unit("100%"), New C1.C1Preview.Unit("100%"), imgAlign)
                                                                    printDocument.EndDoc()
                                                                    printDocument.Preview()
                                                                End Using
                                                            Catch ex As Exception
                                                            End Try

                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    Next
                ' Combined branch: each qualifying widget becomes its own document, and all of
                ' them are gathered into one C1MultiDocument so a single preview shows them in
                ' sheet, group and panel order.
                Case Is > 1
                    Dim c1MultiDoc As New C1.C1Preview.C1MultiDocument()
                    ' Segmentation bitmaps are collected here instead of being disposed per
                    ' widget, because their documents are previewed only after the whole walk
                    ' finishes.
                    Dim segBitmaps As New List(Of Bitmap)()

                    For Each sheetSrc In mReport.CVReportSheets
                        If Not sheetSrc.MainPanel.SmartPanelGroups Is Nothing AndAlso sheetSrc.MainPanel.SmartPanelGroups.Count > 0 Then
                            Dim pnlViewer As SmartPanelViewer
                            For Each pnlViewer In sheetSrc.MainPanel.SmartPanelGroups
                                If Not pnlViewer.SmartPanels Is Nothing AndAlso pnlViewer.SmartPanels.Count > 0 Then
                                    Dim smartPanelObj As SmartPanel
                                    For Each smartPanelObj In pnlViewer.SmartPanels
                                        If smartPanelObj.Controls.Count > 0 Then
                                            Dim iq As Type
                                            iq = smartPanelObj.Controls(0).GetType.GetInterface(GetType(Cydalio.Solutions.IQuery).ToString)
                                            If Not iq Is Nothing AndAlso iq.IsInterface Then
                                                If smartPanelObj.Controls(0).GetType.BaseType Is GetType(PivotTable) Then
                                                    Dim pvtTable As PivotTable = CType(smartPanelObj.Controls(0), PivotTable)
                                                    Dim printDocument As C1.C1Preview.C1PrintDocument
                                                    ' No inner Try here: an exception from any widget
                                                    ' jumps to the outer Catch, which shows its message,
                                                    ' and then nothing is previewed.
                                                    Dim printWrapper As PrintingWrapper = New PrintingWrapper(pvtTable)
                                                    Dim printInfo As C1FlexGridPrintInfo = New C1FlexGridPrintInfo
                                                    printDocument = printWrapper.MakeDoc(Me.CVPageSettings, printInfo, AddressOf LongPrintOperation)
                                                    ' A Nothing result from MakeDoc is skipped, so that
                                                    ' grid is left out of the combined preview instead
                                                    ' of ending the method.
                                                    If Not printDocument Is Nothing Then
                                                        ' Every document added to the combined preview is
                                                        ' forced to landscape, whatever CVPageSettings
                                                        ' holds.
                                                        printDocument.PageLayouts.Default.PageSettings.Landscape = True
                                                        printDocument.DefaultUnit = CType(5, C1.C1Preview.UnitTypeEnum)
                                                        c1MultiDoc.Items.Add(printDocument)
                                                    End If
                                                Else
                                                    If smartPanelObj.Controls(0).GetType.BaseType Is GetType(PivotGraph) Then
                                                        Dim chrtDocument As CVPrintDocument = New CVPrintDocument(Me.CVPageSettings)
                                                        Dim pivotChart As PivotGraph = DirectCast(smartPanelObj.Controls(0), PivotGraph)
                                                        chrtDocument.PageLayouts.Default.PageSettings.Landscape = True
                                                        chrtDocument.DefaultUnit = CType(5, C1.C1Preview.UnitTypeEnum)
                                                        ' Same StartDoc, insert, EndDoc order as the
                                                        ' single-chart path, so the document is finished
                                                        ' before it joins the collection.
                                                        chrtDocument.StartDoc()
                                                        chrtDocument.InsertC1Chart2D(pivotChart)
                                                        chrtDocument.EndDoc()
                                                        If Not chrtDocument Is Nothing Then
                                                            c1MultiDoc.Items.Add(chrtDocument)
                                                        End If
                                                    Else
                                                        If smartPanelObj.Controls(0).GetType.BaseType Is GetType(Cydalio.BIAnalysis.Segmentation.SegmentationControl) Then
                                                            Dim segDocument As CVPrintDocument = New CVPrintDocument(Me.CVPageSettings)
                                                            Dim segButtonControl As Cydalio.BIAnalysis.Segmentation.SegmentationControl = DirectCast(smartPanelObj.Controls(0), Cydalio.BIAnalysis.Segmentation.SegmentationControl)
                                                            Dim bm As Bitmap = New Bitmap(segButtonControl.Width, segButtonControl.Height)
                                                            ' The bitmap is registered before drawing, so it is
                                                            ' among those disposed after the preview.
                                                            segBitmaps.Add(bm)
                                                            DrawControlToBitmap(segButtonControl, bm, New Rectangle(0, 0, segButtonControl.Width, segButtonControl.Height))
                                                            Dim imgAlign As C1.C1Preview.ImageAlign = New C1.C1Preview.ImageAlign
                                                            imgAlign.BestFit = True
                                                            imgAlign.AlignHorz = C1.C1Preview.ImageAlignHorzEnum.Center
                                                            imgAlign.KeepAspectRatio = True
                                                            segDocument.PageLayouts.Default.PageSettings.Landscape = True
                                                            ' The unit for the segmentation page is set to
                                                            ' millimetres.
                                                            segDocument.DefaultUnit = C1.C1Preview.UnitTypeEnum.Mm
                                                            segDocument.StartDoc()
                                                            segDocument.RenderImage(bm, New C1.C1Preview.Unit("100%"), New C1.C1Preview.Unit("100%"), imgAlign)
                                                            segDocument.EndDoc()
                                                            ' Each segmentation control gets a separate document
                                                            ' in the collection.
                                                            c1MultiDoc.Items.Add(segDocument)
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                            Next
                        End If
                    Next
                    ' If every grid document came back Nothing, the collection can be empty, and
                    ' then no preview is attempted.
                    If c1MultiDoc.Items.Count > 0 Then

                        Try

                            ' Preview errors are reported in a message; the bitmaps below are
                            ' disposed whether or not the preview succeeds.
                            c1MultiDoc.Preview()
                        Catch ex As Exception
                            MessageBox.Show(ex.Message, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End Try
                    End If
                    ' Disposal comes only after Preview has returned, so no bitmap is freed while
                    ' the combined document can still draw from it.
                    For Each segBitmap As Bitmap In segBitmaps
                        segBitmap.Dispose()
                    Next
            End Select

        Catch ex As Exception
            ' Catches anything not handled above, including the Nothing report from a
            ' non-DockMultiReport document and failures while building the combined documents, and
            ' shows its message.
            MessageBox.Show(ex.Message, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
