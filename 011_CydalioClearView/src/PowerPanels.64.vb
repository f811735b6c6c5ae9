' Builds a print preview of the analysis views hosted in the form's active multi-report panel. The
' method walks every sheet, viewer and smart panel, and looks only at the first content panel of
' each. Those that qualify are pivot tables, pivot graphs and segmentation views. A first pass
' counts them. A second pass either previews the single match on its own or chains all matches
' into one combined preview. All three passes rely on the same type test, so the count and the
' built documents stay in step.
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.VB.NET
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL
Imports Cydalio.BIAnalysis.Segmentation
Imports Lormetro.SQL
Imports Lormetro.Core
Imports Lormetro.SampleLib
Imports Lormetro.Connection
Imports C1.C1Preview
Imports C1.Win.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports Cydalio.Solutions.Platform
Imports Cydalio.Win.OLAP.Constants
Imports Cydalio.Win.OLAP.Analysis
Imports C1.Win.C1Ribbon
Imports System.DirectoryServices
Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents

#Region "EXPORT TO EXCEL"

    ''' <summary>
    ''' Makes three walks over the same panel tree: one to count, then one of two build walks chosen
    ''' by that count. The shared variables (docPanel, ctlr, picPanel, qiIF) are reused by every
    ''' walk. Any exception, whether at the top level or inside a branch, is caught and ends that
    ''' work without a message, so a failure just means no preview appears.
    ''' </summary>
    Private Sub PrintPreview2()
        Dim docPanels As DockMultiReport
        Dim docPanel As SheetSource
        Dim ctlr As SmartPanelViewer
        Dim picPanel As SmartPanel
        Dim qiIF As Type
        Dim piv As PivotTable
        Dim pgr As PivotGraph
        Dim lngDocCount As Integer
        Dim segmentationControl As SegmentationControl
        ' With no active panel there is nothing to preview, and the method returns before any
        ' work.
        If Me.ActivePanel Is Nothing Then
            Exit Sub
        End If
        Try
            ' TryCast gives Nothing when the active panel is not a DockMultiReport. The Sheets
            ' access that follows then throws, and the outer Catch ends the method.
            docPanels = TryCast(Me.ActivePanel, DockMultiReport)
            If docPanels.Sheets.Count = 0 Then
                Exit Sub
            End If
            ' The counting pass descends Sheets, then SmartPanelViewers, then SmartPanels. Null or
            ' empty viewer and panel collections are skipped, and only ContentPanels(0) of each
            ' smart panel is examined.
            lngDocCount = 0
            For Each docPanel In docPanels.Sheets
                If Not (docPanel.SmartPanelViewers Is Nothing) AndAlso docPanel.SmartPanelViewers.Count > 0 Then
                    For Each ctlr In docPanel.SmartPanelViewers
                        If Not (ctlr.SmartPanels Is Nothing) AndAlso ctlr.SmartPanels.Count > 0 Then
                            For Each picPanel In ctlr.SmartPanels
                                If picPanel.ContentPanels.Count > 0 Then
                                    ' GetInterface matches by simple name, so any interface named
                                    ' like IQuery qualifies, not only Cydalio.Solutions.IQuery.
                                    qiIF = picPanel.ContentPanels(0).GetType.GetInterface(GetType(Cydalio.Solutions.IQuery).Name())
                                    ' A qualifying content panel must expose an interface with the
                                    ' IQuery name before its base type is even checked.
                                    If Not qiIF Is Nothing AndAlso qiIF.IsInterface = True Then
                                        ' BaseType is the direct parent only. A class declared as
                                        ' inheriting PivotTable matches. An object whose own class
                                        ' is PivotTable does not match, and neither does a class
                                        ' two levels below it. The same three comparisons are
                                        ' repeated in both build walks.
                                        If picPanel.ContentPanels(0).GetType.BaseType Is GetType(PivotTable) OrElse
                                        picPanel.ContentPanels(0).GetType.BaseType Is GetType(PivotGraph) OrElse picPanel.ContentPanels(0).GetType.BaseType Is GetType(SegmentationControl) Then
                                            lngDocCount += 1
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            Next
            ' No qualifying view means nothing to print, so no dialog is opened.
            If lngDocCount = 0 Then
                Exit Sub
            End If

            Dim cvDoc As CVPrintDocument
            ' With exactly one match, the walk still visits every panel, but only that one passes
            ' the tests. As a result exactly one preview dialog is shown, built only from that
            ' view.
            If lngDocCount = 1 Then

                For Each docPanel In docPanels.Sheets
                    If Not (docPanel.SmartPanelViewers Is Nothing) AndAlso docPanel.SmartPanelViewers.Count > 0 Then
                        For Each ctlr In docPanel.SmartPanelViewers
                            If Not (ctlr.SmartPanels Is Nothing) AndAlso ctlr.SmartPanels.Count > 0 Then
                                For Each picPanel In ctlr.SmartPanels
                                    If picPanel.ContentPanels.Count > 0 Then
                                        qiIF = picPanel.ContentPanels(0).GetType.GetInterface(GetType(Cydalio.Solutions.IQuery).Name())
                                        If Not qiIF Is Nothing AndAlso qiIF.IsInterface = True Then
                                            If picPanel.ContentPanels(0).GetType.BaseType Is GetType(PivotTable) Then
                                                piv = picPanel.ContentPanels(0)
                                                ' Errors while building or showing this pivot
                                                ' preview fall into the empty Catch, so a failed
                                                ' build just shows nothing.
                                                Try
                                                    ' The wrapper turns the pivot grid into a print
                                                    ' document using the form's CVPageSettings and a
                                                    ' fresh grid print-info object. LongPrintOperation
                                                    ' is handed the long-operation events raised while
                                                    ' the document is generated.
                                                    Dim printWrapper As PrintingWrapper = New PrintingWrapper(piv)
                                                    Dim pdf As C1.Win.C1FlexGrid.C1FlexGridPrintInfo = New C1.Win.C1FlexGrid.C1FlexGridPrintInfo()
                                                    cvDoc = printWrapper.CreateDocument(CVPageSettings, pdf, New C1.C1Preview.LongOperationEventHandler(AddressOf Me.LongPrintOperation))
                                                    If Not cvDoc Is Nothing Then
                                                        Dim dlg As C1.Win.C1Preview.C1PrintPreviewDialog = New C1.Win.C1Preview.C1PrintPreviewDialog
                                                        Try
                                                            dlg.Document = cvDoc
                                                            ' The preview pane takes its page settings from the
                                                            ' document's page layout, but only once the pane
                                                            ' actually holds the document. This keeps the
                                                            ' displayed paper and orientation matching the
                                                            ' generated pages.
                                                            If Not dlg.PreviewPane.Document Is Nothing Then
                                                                dlg.PreviewPane.PageSettings = CType(cvDoc.PageLayout.PageSettings, System.Drawing.Printing.PageSettings)
                                                            End If
                                                            ' The dialog is shown modally with the form as
                                                            ' owner. The Finally disposes it even if showing
                                                            ' fails.
                                                            dlg.ShowDialog(Me)
                                                        Finally
                                                            If Not dlg Is Nothing Then
                                                                dlg.Dispose()
                                                            End If
                                                        End Try
                                                    End If
                                                Catch ex As Exception
                                                End Try
                                            Else
                                                If picPanel.ContentPanels(0).GetType.BaseType Is GetType(PivotGraph) Then
                                                    ' Graph content is appended between StartDoc and
                                                    ' EndDoc, so the document is complete before the
                                                    ' preview opens. This single-graph path keeps the
                                                    ' orientation from CVPageSettings, unlike the
                                                    ' segmentation path.
                                                    cvDoc = New CVPrintDocument(CVPageSettings)
                                                    pgr = picPanel.ContentPanels(0)
                                                    Call cvDoc.StartDoc()
                                                    cvDoc.Append(pgr)
                                                    Call cvDoc.EndDoc()
                                                    Try
                                                        If Not cvDoc Is Nothing Then
                                                            Dim dlg As C1.Win.C1Preview.C1PrintPreviewDialog = New C1.Win.C1Preview.C1PrintPreviewDialog
                                                            Try
                                                                dlg.Document = cvDoc
                                                                If Not dlg.PreviewPane.Document Is Nothing Then
                                                                    dlg.PreviewPane.PageSettings = CType(cvDoc.PageLayout.PageSettings, System.Drawing.Printing.PageSettings)
                                                                End If
                                                                dlg.ShowDialog(Me)
                                                            Finally
                                                                If Not dlg Is Nothing Then
                                                                    dlg.Dispose()
                                                                End If
                                                            End Try
                                                        End If
                                                    Catch ex As Exception
                                                    End Try
                                                Else
                                                    If picPanel.ContentPanels(0).GetType.BaseType Is GetType(SegmentationControl) Then
                                                        Try
                                                            cvDoc = New CVPrintDocument(CVPageSettings)
                                                            segmentationControl = picPanel.ContentPanels(0)
                                                            ' Segmentation output is forced to landscape and
                                                            ' measured in inches, whatever CVPageSettings
                                                            ' specify.
                                                            cvDoc.PrintSettings.PrinterSettings.DefaultPageSettings.Landscape = True
                                                            cvDoc.PageUnit = C1.C1Preview.UnitTypeEnum.Inch
                                                            cvDoc.StartDoc()

                                                            ' The view is captured as an image the size of the
                                                            ' control. For example, an 800×600 control yields an
                                                            ' 800×600 bitmap drawn by DrawControlToBitmap over
                                                            ' its full rectangle.
                                                            Dim img As New Bitmap(segmentationControl.Width, segmentationControl.Height)
                                                            DrawControlToBitmap(segmentationControl, img, New Rectangle(0, 0, segmentationControl.Width, segmentationControl.Height))
                                                            Dim align As C1.C1Preview.ImageAlign = New C1.C1Preview.ImageAlign
                                                            align.BestFit = True
                                                            align.AlignHorz = ImageAlignHorzEnum.Near
                                                            align.KeepAspectRatio = True
                                                            ' The image is drawn at 100% width and height with
                                                            ' BestFit and KeepAspectRatio. An 800×600 capture
                                                            ' therefore becomes the largest 4:3 area fitting the
                                                            ' page body, placed against the near (left) edge.
                                                            cvDoc.DrawImage(img, "100%", "100%", align)

                                                            Call cvDoc.EndDoc()

                                                            Dim dlg As C1.Win.C1Preview.C1PrintPreviewDialog = New C1.Win.C1Preview.C1PrintPreviewDialog
                                                            Try
                                                                dlg.Document = cvDoc
                                                                If Not dlg.PreviewPane.Document Is Nothing Then
                                                                    dlg.PreviewPane.PageSettings = CType(cvDoc.PageLayout.PageSettings, System.Drawing.Printing.PageSettings)
                                                                End If
                                                                dlg.ShowDialog(Me)
                                                            Finally
                                                                If Not dlg Is Nothing Then
                                                                    dlg.Dispose()
                                                                End If
                                                                ' The bitmap is released only after the modal
                                                                ' preview closes, so it stays alive for the whole
                                                                ' time the document is being viewed.
                                                                img.Dispose()
                                                            End Try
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
            Else
                ' Pivot tables, graphs and segmentation views are added to the combined document,
                ' matching the count pass.
                If lngDocCount > 1 Then

                    Dim documents As C1.C1Preview.C1MultiDocument = New C1.C1Preview.C1MultiDocument
                    ' Segmentation bitmaps are collected here instead of being disposed per item,
                    ' because all of them stay in use until the combined preview is closed.
                    Dim images As New System.Collections.Generic.List(Of Bitmap)
                    For Each docPanel In docPanels.Sheets
                        If Not (docPanel.SmartPanelViewers Is Nothing) AndAlso docPanel.SmartPanelViewers.Count > 0 Then
                            For Each ctlr In docPanel.SmartPanelViewers
                                If Not (ctlr.SmartPanels Is Nothing) AndAlso ctlr.SmartPanels.Count > 0 Then
                                    For Each picPanel In ctlr.SmartPanels
                                        If picPanel.ContentPanels.Count > 0 Then
                                            qiIF = picPanel.ContentPanels(0).GetType.GetInterface(GetType(Cydalio.Solutions.IQuery).Name())
                                            If Not qiIF Is Nothing AndAlso qiIF.IsInterface = True Then
                                                If picPanel.ContentPanels(0).GetType.BaseType Is GetType(PivotTable) Then
                                                    piv = picPanel.ContentPanels(0)
                                                    Dim printWrapper As PrintingWrapper = New PrintingWrapper(piv)
                                                    Dim pdf As C1.Win.C1FlexGrid.C1FlexGridPrintInfo = New C1.Win.C1FlexGrid.C1FlexGridPrintInfo()
                                                    Dim doc As C1.C1Preview.C1PrintDocument = printWrapper.CreateDocument(CVPageSettings, pdf, New C1.C1Preview.LongOperationEventHandler(AddressOf Me.LongPrintOperation))
                                                    ' In the combined preview, pivot table documents are
                                                    ' switched to landscape and inches. The single pivot
                                                    ' path leaves them at whatever the wrapper produced.
                                                    doc.PrintSettings.PrinterSettings.DefaultPageSettings.Landscape = True
                                                    doc.PageUnit = C1.C1Preview.UnitTypeEnum.Inch
                                                    If Not doc Is Nothing Then
                                                        documents.Documents.Add(doc)
                                                    End If
                                                Else
                                                    If picPanel.ContentPanels(0).GetType.BaseType Is GetType(PivotGraph) Then
                                                        ' Each graph gets its own landscape, inch-based
                                                        ' document built with the same StartDoc, Append,
                                                        ' EndDoc order as the single-graph path.
                                                        Dim pdc As CVPrintDocument = New CVPrintDocument(CVPageSettings)
                                                        Dim pgrph As PivotGraph = picPanel.ContentPanels(0)
                                                        pdc.PrintSettings.PrinterSettings.DefaultPageSettings.Landscape = True
                                                        pdc.PageUnit = C1.C1Preview.UnitTypeEnum.Inch
                                                        pdc.StartDoc()
                                                        pdc.Append(pgrph)
                                                        pdc.EndDoc()
                                                        If Not pdc Is Nothing Then
                                                            documents.Documents.Add(pdc)
                                                        End If
                                                    Else
                                                        If picPanel.ContentPanels(0).GetType.BaseType Is GetType(SegmentationControl) Then
                                                            Dim sdc As CVPrintDocument = New CVPrintDocument(CVPageSettings)
                                                            Dim seg As SegmentationControl = picPanel.ContentPanels(0)
                                                            sdc.PrintSettings.PrinterSettings.DefaultPageSettings.Landscape = True
                                                            sdc.PageUnit = C1.C1Preview.UnitTypeEnum.Inch
                                                            sdc.StartDoc()
                                                            ' The bitmap is registered in the list before it is
                                                            ' drawn, so the disposal loop after the dialog
                                                            ' covers every capture that was created.
                                                            Dim segImg As New Bitmap(seg.Width, seg.Height)
                                                            images.Add(segImg)
                                                            DrawControlToBitmap(seg, segImg, New Rectangle(0, 0, seg.Width, seg.Height))
                                                            Dim segAlign As C1.C1Preview.ImageAlign = New C1.C1Preview.ImageAlign
                                                            segAlign.BestFit = True
                                                            segAlign.AlignHorz = ImageAlignHorzEnum.Near
                                                            segAlign.KeepAspectRatio = True
                                                            sdc.DrawImage(segImg, "100%", "100%", segAlign)
                                                            sdc.EndDoc()
                                                            ' The segmentation document is added
                                                            ' unconditionally. The preceding Nothing checks for
                                                            ' pivot and graph documents guard the add only, not
                                                            ' the property assignments before it.
                                                            documents.Documents.Add(sdc)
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
                    ' The combined dialog opens only when at least one document was collected, so
                    ' an empty multi-document is never shown.
                    If documents.Documents.Count > 0 Then
                        Try
                            Dim dlg As C1.Win.C1Preview.C1PrintPreviewDialog = New C1.Win.C1Preview.C1PrintPreviewDialog
                            Try
                                ' The whole multi-document is assigned at once. Unlike the single
                                ' paths, no page settings are copied to the preview pane, so each
                                ' document keeps its own settings.
                                dlg.Document = documents
                                dlg.ShowDialog(Me)
                            Finally
                                If Not dlg Is Nothing Then
                                    dlg.Dispose()
                                End If
                                ' All segmentation captures are disposed after the modal dialog
                                ' returns, in the same Finally that disposes the dialog.
                                For Each usedImg As Bitmap In images
                                    usedImg.Dispose()
                                Next
                            End Try
                        Catch ex As Exception
                        End Try
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
