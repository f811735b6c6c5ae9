' Shows a print preview of the panels in the current multi-report document. It first walks every
' sheet source, viewer and panel and counts the panels whose first item implements IQuery and
' whose immediate base class is PivotTable, RankTrendTable, PivotGraph or SegmentationControl. It
' then walks the same tree again with the same filters. A count of one shows a single preview
' dialog for that panel, and a larger count gathers one print document per panel into a
' C1MultiDocument shown in one dialog. Every document is built against the form's ReportPage, and
' exceptions are caught and discarded, so a failure simply produces no preview.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Report
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Imports System.Drawing.Text
Imports Cydalio.Data
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.ReportingServices
Imports Cydalio.Common
Imports Cydalio.Actions
Imports Cydalio.ClearView.Actions
Imports C1.Win.C1Chart
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.BIAnalysis.Segmentation
Imports C1.Win.C1Input
Imports Cydalio.Win.Connection
Imports C1.C1Excel
Imports Cydalio.Win.SQL
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Ribbon
Imports Cydalio.Diagnostics

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Takes no arguments and returns nothing. It reads CurrentDocument and ReportPage from the
    ''' form and passes LongPrintOperation as the callback for the grid print wrappers.
    ''' </summary>
    Private Sub PrintPreview()

        ' CurrentDocument is read again on the next lines, so this check only guards
        ' against there being no active element at all.
        If Me.CurrentDocument Is Nothing Then Return

        ' The outer Catch also absorbs the case where CurrentDocument is not a DockMultiReport.
        ' TryCast then yields Nothing, reading ViewerCollection throws, and the method ends
        ' without showing anything.
        Try
            Dim cpanel As DockMultiReport = TryCast(Me.CurrentDocument, DockMultiReport)
            ' An empty viewer collection returns before any counting or document building.
            If cpanel.ViewerCollection.Count = 0 Then Return

            ' This first pass only counts matches. The count alone decides whether the second pass
            ' shows one dialog directly or combines several documents.
            Dim pivotCount As Integer = 0
            For Each source As SheetSource In cpanel.ViewerCollection
                ' OrElse short-circuits, so Count is read only when SmartPanelViewer is not
                ' Nothing. Sources with no viewers are skipped, as are viewers with no panels
                ' below.
                If source.SmartPanelViewer Is Nothing OrElse source.SmartPanelViewer.Count <= 0 Then
                    Continue For
                End If
                For Each viewer As SmartPanelViewer In source.SmartPanelViewer
                    If viewer.SmartPanels Is Nothing OrElse viewer.SmartPanels.Count <= 0 Then
                        Continue For
                    End If
                    For Each panel As SmartPanel In viewer.SmartPanels
                        ' Only the first item of each panel is examined. Any further items in the
                        ' same panel never affect the count or the printout.
                        If panel.Items.Count > 0 Then
                            ' GetInterface looks the interface up by its full name and returns
                            ' Nothing when the item's type does not implement IQuery. Such items
                            ' are skipped even if their base class matches.
                            Dim interface_ = panel.Items(0).GetType().GetInterface(GetType(IQuery).FullName)
                            If interface_ IsNot Nothing AndAlso interface_.IsInterface Then
                                ' BaseType is the immediate parent class, so only direct
                                ' subclasses match. For example, a class declared "Inherits
                                ' PivotTable" is counted, but a PivotTable instance itself, or a
                                ' class two levels below it, falls through every branch and is not
                                ' counted.
                                If (panel.Items(0).GetType().BaseType Is GetType(PivotTable)) Then
                                    pivotCount += 1
                                ElseIf (panel.Items(0).GetType().BaseType Is GetType(RankTrendTable)) Then
                                    pivotCount += 1
                                ElseIf (panel.Items(0).GetType().BaseType Is GetType(PivotGraph)) Then
                                    pivotCount += 1
                                ElseIf (panel.Items(0).GetType().BaseType Is GetType(SegmentationControl)) Then
                                    pivotCount += 1
                                End If
                            End If
                        End If
                    Next
                Next
            Next

            ' Zero matches returns without showing any dialog. Because the count can never be
            ' negative, the three cases cover every outcome.
            Select Case pivotCount
                Case 0
                    Return
                ' This pass applies exactly the filters used for counting, so with a count of one
                ' only a single panel reaches one of the branches below and only one dialog is
                ' opened.
                Case 1
                    For Each source As SheetSource In cpanel.ViewerCollection
                        If source.SmartPanelViewer Is Nothing OrElse source.SmartPanelViewer.Count <= 0 Then
                            Continue For
                        End If
                        For Each viewer As SmartPanelViewer In source.SmartPanelViewer
                            If viewer.SmartPanels Is Nothing OrElse viewer.SmartPanels.Count <= 0 Then
                                Continue For
                            End If
                            For Each panel As SmartPanel In viewer.SmartPanels

                                If panel.Items.Count > 0 Then
                                    Dim interface_ = panel.Items(0).GetType().GetInterface(GetType(IQuery).FullName)
                                    If interface_ IsNot Nothing AndAlso interface_.IsInterface Then
                                        If (panel.Items(0).GetType().BaseType Is GetType(PivotTable)) Then
                                            Dim pivot As PivotTable = CType(panel.Items(0), PivotTable)
                                            ' Each grid branch has its own Try, so an error while
                                            ' building or previewing that table is swallowed here
                                            ' and the loops continue.
                                            Try
                                                ' The wrapper builds the print document from the
                                                ' table, the form's ReportPage, a fresh
                                                ' C1FlexGridPrintInfo and the LongPrintOperation
                                                ' callback. A Nothing result skips the dialog.
                                                Dim printWrapper As New PrintingWrapper(pivot)
                                                Dim ext As New C1FlexGridPrintInfo()
                                                Dim cpd As CVPrintDocument = printWrapper.CreatePD(Me.ReportPage, ext, AddressOf LongPrintOperation)
                                                If cpd IsNot Nothing Then
                                                    ' Using disposes the dialog once the modal
                                                    ' ShowDialog call returns.
                                                    Using c1ppv As New C1.Win.C1Preview.C1PrintPreviewDialog()
                                                        c1ppv.Document = cpd

                                                        ' Default to PrinterSettings required
                                                        If c1ppv.Document.PageSettings IsNot Nothing Then
                                                            c1ppv.Document.PageSettings = CType(cpd.PageSettings, PageSettings)
                                                        End If

                                                        ' Show dialog
                                                        c1ppv.ShowDialog(Me)
                                                    End Using
                                                End If
                                            Catch ex As Exception
                                            End Try
                                        ElseIf (panel.Items(0).GetType().BaseType Is GetType(RankTrendTable)) Then
                                            ' Same path as the PivotTable branch, with the
                                            ' rank-trend table given to the wrapper instead.
                                            Dim r_pivot As RankTrendTable = CType(panel.Items(0), RankTrendTable)
                                            Try
                                                Dim printWrapper As New PrintingWrapper(r_pivot)
                                                Dim ext As New C1FlexGridPrintInfo()
                                                Dim cpd As CVPrintDocument = printWrapper.CreatePD(Me.ReportPage, ext, AddressOf LongPrintOperation)
                                                If cpd IsNot Nothing Then
                                                    Using c1ppv As New C1.Win.C1Preview.C1PrintPreviewDialog()
                                                        c1ppv.Document = cpd

                                                        ' Default to PrinterSettings required
                                                        If c1ppv.Document.PageSettings IsNot Nothing Then
                                                            c1ppv.Document.PageSettings = CType(cpd.PageSettings, PageSettings)
                                                        End If

                                                        ' Show dialog
                                                        c1ppv.ShowDialog(Me)
                                                    End Using
                                                End If
                                            Catch ex As Exception
                                            End Try
                                        ElseIf (panel.Items(0).GetType().BaseType Is GetType(PivotGraph)) Then
                                            ' For a graph, the document is created directly and
                                            ' PrintChart draws into it between StartDoc and
                                            ' EndDoc. These steps run outside the inner Try, so an
                                            ' error here is caught only by the outer handler.
                                            Dim cpd As New CVPrintDocument(Me.ReportPage)
                                            Dim graph As PivotGraph = CType(panel.Items(0), PivotGraph)
                                            cpd.StartDoc()
                                            PrintChart(cpd, graph)
                                            cpd.EndDoc()
                                            ' This Try covers only the dialog. By this point cpd
                                            ' was created with New, so the Nothing check always
                                            ' passes.
                                            Try
                                                If cpd IsNot Nothing Then
                                                    Using c1ppv As New C1.Win.C1Preview.C1PrintPreviewDialog()
                                                        c1ppv.Document = cpd

                                                        ' Default to PrinterSettings required
                                                        If c1ppv.Document.PageSettings IsNot Nothing Then
                                                            c1ppv.Document.PageSettings = CType(cpd.PageSettings, PageSettings)
                                                        End If

                                                        ' Show dialog
                                                        c1ppv.ShowDialog(Me)
                                                    End Using
                                                End If
                                            Catch ex As Exception
                                            End Try

                                        ElseIf (panel.Items(0).GetType().BaseType Is GetType(SegmentationControl)) Then
                                            ' The segmentation control is printed as a single
                                            ' captured image rather than through a print wrapper.
                                            Try
                                                Dim cpd As New CVPrintDocument(Me.ReportPage)
                                                Dim ssc As SegmentationControl = CType(panel.Items(0), SegmentationControl)

                                                ' Collation and page unit are set before StartDoc,
                                                ' so they are in place while the content is
                                                ' rendered.
                                                cpd.PageSetup.PrinterSettings.Collate = True
                                                cpd.PageUnit = CType(5, C1.C1Preview.UnitTypeEnum)
                                                cpd.StartDoc()
                                                ' The bitmap matches the control's current Width and
                                                ' Height. A zero width or height makes the Bitmap
                                                ' constructor throw ArgumentException, which the Try
                                                ' below catches.
                                                Dim ssc_bmp As New System.Drawing.Bitmap(ssc.Width, ssc.Height)
                                                ' DrawControlToBitmap is given the whole bitmap
                                                ' area, from (0,0) to the control's size.
                                                DrawControlToBitmap(ssc, ssc_bmp, New System.Drawing.Rectangle(0, 0, ssc.Width, ssc.Height))

                                                ' BestFit together with KeepAspectRatio scales the
                                                ' image into the 100% by 100% area without
                                                ' distortion. For example, a 1200x400 capture on a
                                                ' page area 600 wide is drawn at 600x200 and centred
                                                ' horizontally.
                                                Dim alignSSC As New C1.C1Preview.ImageAlign
                                                alignSSC.BestFit = True
                                                alignSSC.AlignHorz = C1.C1Preview.ImageAlignHorzEnum.Center
                                                alignSSC.KeepAspectRatio = True
                                                cpd.RenderImage(ssc_bmp, "100%", "100%", alignSSC)
                                                ' EndDoc closes the document before it is handed to
                                                ' the dialog, so the preview shows finished pages.
                                                cpd.EndDoc()

                                                Using c1ppv As New C1.Win.C1Preview.C1PrintPreviewDialog()
                                                    c1ppv.Document = cpd

                                                    ' Default to PrinterSettings required
                                                    If c1ppv.Document.PageSettings IsNot Nothing Then
                                                        c1ppv.Document.PageSettings = CType(cpd.PageSettings, PageSettings)
                                                    End If

                                                    ' Show dialog
                                                    c1ppv.ShowDialog(Me)
                                                End Using
                                            Catch ex As Exception
                                            End Try
                                        End If
                                    End If
                                End If
                            Next
                        Next
                    Next
                ' Several matches are collected into one multi-document so they appear in a single
                ' dialog as consecutive documents.
                Case Is > 1

                    ' Documents are added in the same nested source, viewer and panel order as the
                    ' loops, which is the order they appear in the preview.
                    Dim cmd As New C1.C1Preview.C1MultiDocument()
                    For Each source As SheetSource In cpanel.ViewerCollection
                        If source.SmartPanelViewer Is Nothing OrElse source.SmartPanelViewer.Count <= 0 Then
                            Continue For
                        End If
                        For Each viewer As SmartPanelViewer In source.SmartPanelViewer
                            If viewer.SmartPanels Is Nothing OrElse viewer.SmartPanels.Count <= 0 Then
                                Continue For
                            End If
                            For Each panel As SmartPanel In viewer.SmartPanels
                                If panel.Items.Count > 0 Then
                                    Dim interface_ = panel.Items(0).GetType().GetInterface(GetType(IQuery).FullName)
                                    If interface_ IsNot Nothing AndAlso interface_.IsInterface Then

                                        ' This pass has no per-panel Try. An exception from any
                                        ' one panel leaves this loop, skips the dialog for all
                                        ' panels, and is absorbed by the outer Catch.
                                        If (panel.Items(0).GetType().BaseType Is GetType(PivotTable)) Then
                                            Dim pivot As PivotTable = CType(panel.Items(0), PivotTable)
                                            Dim printWrapper As New PrintingWrapper(pivot)
                                            Dim ext As New C1FlexGridPrintInfo()
                                            ' The grid document comes from the same wrapper call
                                            ' as in the single case. Collation and page unit are
                                            ' then set on the returned document before it is
                                            ' added.
                                            Dim cpd As CVPrintDocument = printWrapper.CreatePD(Me.ReportPage, ext, AddressOf LongPrintOperation)
                                            cpd.PageSetup.PrinterSettings.Collate = True
                                            cpd.PageUnit = CType(5, C1.C1Preview.UnitTypeEnum)
                                            If cpd IsNot Nothing Then
                                                cmd.Items.Add(cpd)
                                            End If

                                        ElseIf (panel.Items(0).GetType().BaseType Is GetType(RankTrendTable)) Then
                                            Dim r_pivot As RankTrendTable = CType(panel.Items(0), RankTrendTable)

                                            Dim printWrapper As New PrintingWrapper(r_pivot)
                                            Dim ext As New C1FlexGridPrintInfo()
                                            Dim cpd As CVPrintDocument = printWrapper.CreatePD(Me.ReportPage, ext, AddressOf LongPrintOperation)
                                            cpd.PageSetup.PrinterSettings.Collate = True
                                            cpd.PageUnit = CType(5, C1.C1Preview.UnitTypeEnum)
                                            If cpd IsNot Nothing Then
                                                cmd.Items.Add(cpd)
                                            End If

                                        ElseIf (panel.Items(0).GetType().BaseType Is GetType(PivotGraph)) Then
                                            ' Unlike the single-panel path, which calls
                                            ' PrintChart, the graph here is captured as a bitmap
                                            ' at its on-screen size and rendered like the
                                            ' segmentation control.
                                            Dim cpd As New CVPrintDocument(Me.ReportPage)
                                            Dim graph As PivotGraph = CType(panel.Items(0), PivotGraph)
                                            cpd.PageSetup.PrinterSettings.Collate = True
                                            cpd.PageUnit = CType(5, C1.C1Preview.UnitTypeEnum)
                                            cpd.StartDoc()
                                            Dim graph_bmp As New System.Drawing.Bitmap(graph.Width, graph.Height)
                                            ' The capture rectangle spans the whole bitmap, so the
                                            ' full visible graph is copied.
                                            graph.DrawToBitmap(graph_bmp, New System.Drawing.Rectangle(0, 0, graph.Width, graph.Height))

                                            Dim alignGraph As New C1.C1Preview.ImageAlign
                                            alignGraph.BestFit = True
                                            alignGraph.AlignHorz = C1.C1Preview.ImageAlignHorzEnum.Center
                                            alignGraph.KeepAspectRatio = True
                                            ' The same fit settings as the segmentation image
                                            ' apply: the image keeps its aspect ratio, is scaled
                                            ' into the full area and is centred horizontally.
                                            cpd.RenderImage(graph_bmp, "100%", "100%", alignGraph)
                                            cpd.EndDoc()
                                            If cpd IsNot Nothing Then
                                                cmd.Items.Add(cpd)
                                            End If

                                        ElseIf (panel.Items(0).GetType().BaseType Is GetType(SegmentationControl)) Then
                                            ' Same capture and render steps as the single-panel
                                            ' segmentation branch, except the finished document is
                                            ' added to the collection instead of previewed alone.
                                            Dim cpd As New CVPrintDocument(Me.ReportPage)
                                            Dim ssc As SegmentationControl = CType(panel.Items(0), SegmentationControl)
                                            cpd.PageSetup.PrinterSettings.Collate = True
                                            cpd.PageUnit = CType(5, C1.C1Preview.UnitTypeEnum)
                                            cpd.StartDoc()
                                            Dim ssc_bmp As New System.Drawing.Bitmap(ssc.Width, ssc.Height)
                                            DrawControlToBitmap(ssc, ssc_bmp, New System.Drawing.Rectangle(0, 0, ssc.Width, ssc.Height))

                                            Dim alignSSC As New C1.C1Preview.ImageAlign
                                            alignSSC.BestFit = True
                                            alignSSC.AlignHorz = C1.C1Preview.ImageAlignHorzEnum.Center
                                            alignSSC.KeepAspectRatio = True
                                            cpd.RenderImage(ssc_bmp, "100%", "100%", alignSSC)
                                            cpd.EndDoc()
                                            If cpd IsNot Nothing Then
                                                cmd.Items.Add(cpd)
                                            End If

                                        End If

                                    End If
                                End If
                            Next
                        Next
                    Next
                    ' The dialog is shown only when at least one document was added. An empty
                    ' collection ends the method silently.
                    If cmd.Items.Count > 0 Then
                        Try
                            Using cmdppv As New C1.Win.C1Preview.C1PrintPreviewDialog
                                ' The combined document replaces per-document previews. Closing
                                ' this dialog ends the method, and the Using block then disposes
                                ' it.
                                cmdppv.Document = CType(cmd, C1.C1Preview.C1MultiDocument)

                                ' Show dialog
                                cmdppv.ShowDialog(Me)
                            End Using
                        Catch ex As Exception
                        End Try
                    End If


            End Select
        Catch ex As Exception
        End Try
    End Sub

End Class
