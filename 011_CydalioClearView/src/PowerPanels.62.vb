' Prints the current sheet of the active multi-report by drawing its first control into a bitmap
' and showing that image in a print preview dialog. The menu handler refreshes the stored page
' settings through PagesetOK before building the print document, so the preview uses the current
' page layout.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports Cydalio.Win.OLAP.Source
Imports C1.Win.C1Preview
Imports C1.C1Preview
Imports System.Drawing.Drawing2D
Imports Cydalio.Win.OLAP
Imports Cydalio.BIAnalysis.Segmentation
Imports C1.Win.C1Input
Imports Cydalio.Win.Controls
Imports System.DirectoryServices
Imports Cydalio.Solutions
Imports Lormetro.ClientLib

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
#Region "Printing"
        Private Sub OnMenuPrintPreview(ByVal MySender As Object, ByVal e As EventArgs)
            Me.PagesetOK()
            Me.PrintDocument()
        End Sub
        Private Sub PrintDocument()
            If Me.CurrentDocument Is Nothing Then Return
            Dim m_printDoc As CVPrintDocument
            Dim imgLogo As Bitmap
            Dim xr2 As CVReportSheet
            Dim myControl As Control
            Try
                ' A document that is not a DockMultiReport leaves rpt as Nothing, and the
                ' resulting exception ends the method through the empty Catch, so no preview
                ' appears.
                Dim rpt As DockMultiReport = TryCast(Me.CurrentDocument, DockMultiReport)
                If rpt.CVReportSheets.Count = 0 Then Return
                xr2 = rpt.CurrentSheet
                If xr2 Is Nothing Then Return
                ' A sheet with no controls gives no preview; otherwise only Controls(0) is
                ' printed.
                If xr2.Controls.Count <= 0 Then Return

                m_printDoc = New CVPrintDocument(Me.CVPageSettings)
                myControl = xr2.Controls(0)
                ' The bitmap matches the control's size in pixels, so an 800 by 600 control gives
                ' an 800 by 600 image.
                imgLogo = New Bitmap(myControl.Width, myControl.Height)
                DrawControlToBitmap(myControl, imgLogo, New Rectangle(0, 0, myControl.Width, myControl.Height))
                Dim imgAlignment As New ImageAlign
                imgAlignment.BestFit = True
                imgAlignment.AlignHorz = ImageAlignHorzEnum.Center
                imgAlignment.KeepAspectRatio = True

                m_printDoc.Attributes.RecordInfo.Enabled = True

                m_printDoc.Body.UnitType = C1.C1Preview.UnitTypeEnum.Mm
                m_printDoc.Body.Clear()
                ' The picture is sized at 100% of the body, and BestFit with KeepAspectRatio
                ' scales it to fit the page without distortion.
                m_printDoc.Body.Pictures.Add(imgLogo, "100%", "100%", imgAlignment)

                m_printDoc.Body.ProcessPageFields(Nothing)

                Using prevDlg As New C1PrintPreviewDialog
                    prevDlg.Document = m_printDoc
                    prevDlg.ShowDialog(Me)
                End Using

            Catch ex As Exception
            Finally
                ' Runs after the dialog closes and also after every early Return.
                If imgLogo IsNot Nothing Then imgLogo.Dispose()
            End Try
        End Sub

#End Region

        ''' <summary>
        ''' Takes the page layout the ribbon shows as the settings the print documents use.
        ''' </summary>
        Private Sub PagesetOK()
            Me.mvarCVPageSettings = Me.GetCVPageSettings()
        End Sub
End Class
