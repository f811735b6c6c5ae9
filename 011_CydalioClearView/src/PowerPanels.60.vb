' Turns the ribbon's page-setup controls into print settings for the panel form, and runs printing
' from the print menu. CVPageSettings holds one cached settings object, created on first read and
' filled from stored settings. GetCVPageSettings builds a fresh object from the margin spinners,
' orientation button, header and footer text, colours, alignment toggles and font pickers; it
' borrows only the paper size from the cached object and returns the cached object if anything
' fails. OnMenuPrint applies the page setup, prints, then makes every print menu item visible.
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports C1.C1Excel
Imports C1.Win.C1Input
Imports Cydalio.ReportingServices
Imports C1.Win.C1Chart
Imports C1.C1Preview
Imports Cydalio.Common
Imports PowerPanels.Repositories
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls
Imports C1.Win.Common
Imports C1.Win.CommandLayout

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents

    ''' <summary>
    ''' The object is created lazily and stored in mvarCVPageSettings, so later reads return that
    ''' same instance instead of reloading stored settings.
    ''' </summary>
    Public ReadOnly Property CVPageSettings() As CVPageSettings
        Get
            If mvarCVPageSettings Is Nothing Then
                mvarCVPageSettings = New CVPageSettings
                ' Filling from stored settings happens before the instance is returned, so no
                ' caller receives an unfilled object.
                mvarCVPageSettings.InitialisefromSettings()
            End If
            Return mvarCVPageSettings
        End Get
    End Property

    ''' <summary>
    ''' Builds a new object on each call rather than changing the cached one, so a failure partway
    ''' through leaves the cached settings untouched.
    ''' </summary>
    Friend Function GetCVPageSettings() As CVPageSettings
        Try

            Dim objCVPageSettings As New CVPageSettings

            With objCVPageSettings

                .Landscape = Me.RBLandscape.Pressed
                ' Paper size has no ribbon control read here; it comes from the cached object, and
                ' this read creates that object on first use.
                .PaperSize = Me.CVPageSettings.PaperSize

                ' A negative spinner value skips that side, so the new object keeps its default
                ' margin there; zero passes. Each accepted margin is stored twice: converted
                ' through ToPrinterUnits into Margins, and as the raw single value.
                If Me.RNBMarginsTop.Value >= 0 Then
                    .Margins.Top = Me.ToPrinterUnits(CDbl(Me.RNBMarginsTop.Value))
                    .MarginTop = CSng(Me.RNBMarginsTop.Value)
                End If

                If Me.RNBMarginsBottom.Value >= 0 Then
                    .Margins.Bottom = Me.ToPrinterUnits(CDbl(Me.RNBMarginsBottom.Value))
                    .MarginBottom = CSng(Me.RNBMarginsBottom.Value)
                End If

                If Me.RNBMarginsLeft.Value >= 0 Then
                    .Margins.Left = Me.ToPrinterUnits(CDbl(Me.RNBMarginsLeft.Value))
                    .MarginLeft = CSng(Me.RNBMarginsLeft.Value)
                End If

                If Me.RNBMarginsRight.Value >= 0 Then
                    .Margins.Right = Me.ToPrinterUnits(CDbl(Me.RNBMarginsRight.Value))
                    .MarginRight = CSng(Me.RNBMarginsRight.Value)
                End If

                .HeaderText = Me.RTBPrintHeader.Text
                .FooterText = Me.RTBPrintFooter.Text
                .HeaderColor = Me.RCPHeaderColor.Color
                .FooterColor = Me.RCPFooterColor.Color

                ' Select Case True takes the first pressed button, so Near wins over Center or Far
                ' if several are pressed. If none is pressed, HeaderAlignment keeps whatever the
                ' new object starts with.
                Select Case True
                    Case Me.RTBPrintHeaderNear.Pressed
                        .HeaderAlignment = C1.C1Preview.AlignHorzEnum.Left
                    Case Me.RTBPrintHeaderCenter.Pressed
                        .HeaderAlignment = C1.C1Preview.AlignHorzEnum.Center
                    Case Me.RTBPrintHeaderFar.Pressed
                        .HeaderAlignment = C1.C1Preview.AlignHorzEnum.Right
                End Select

                Select Case True
                    Case Me.RTBPrintFooterNear.Pressed
                        .FooterAlignment = C1.C1Preview.AlignHorzEnum.Left
                    Case Me.RTBPrintFooterCenter.Pressed
                        .FooterAlignment = C1.C1Preview.AlignHorzEnum.Center
                    Case Me.RTBPrintFooterFar.Pressed
                        .FooterAlignment = C1.C1Preview.AlignHorzEnum.Right
                End Select

                ' The cases run from three styles to one, so a combination is matched before any
                ' single style. For example, with Bold and Underline pressed but Italic not, the
                ' first two cases fail and the third builds Bold Or Underline. With nothing
                ' pressed, the font gets the regular style. The size text goes through CSng, so
                ' non-numeric text throws and ends in the Catch.
                Select Case True
                    Case Me.RTBPrintHeaderBold.Pressed AndAlso Me.RTBPrintHeaderItalic.Pressed AndAlso Me.RTBPrintHeaderUnderline.Pressed
                        .HeaderFont = New Font(Me.RFCHeaderFont.Text, CSng(Me.RFCHeaderFontSize.Text), FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline, GraphicsUnit.Point)
                    Case Me.RTBPrintHeaderBold.Pressed AndAlso Me.RTBPrintHeaderItalic.Pressed
                        .HeaderFont = New Font(Me.RFCHeaderFont.Text, CSng(Me.RFCHeaderFontSize.Text), FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point)
                    Case Me.RTBPrintHeaderBold.Pressed AndAlso Me.RTBPrintHeaderUnderline.Pressed
                        .HeaderFont = New Font(Me.RFCHeaderFont.Text, CSng(Me.RFCHeaderFontSize.Text), FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point)
                    Case Me.RTBPrintHeaderItalic.Pressed AndAlso Me.RTBPrintHeaderUnderline.Pressed
                        .HeaderFont = New Font(Me.RFCHeaderFont.Text, CSng(Me.RFCHeaderFontSize.Text), FontStyle.Italic Or FontStyle.Underline, GraphicsUnit.Point)
                    Case Me.RTBPrintHeaderBold.Pressed
                        .HeaderFont = New Font(Me.RFCHeaderFont.Text, CSng(Me.RFCHeaderFontSize.Text), FontStyle.Bold, GraphicsUnit.Point)
                    Case Me.RTBPrintHeaderItalic.Pressed
                        .HeaderFont = New Font(Me.RFCHeaderFont.Text, CSng(Me.RFCHeaderFontSize.Text), FontStyle.Italic, GraphicsUnit.Point)
                    Case Me.RTBPrintHeaderUnderline.Pressed
                        .HeaderFont = New Font(Me.RFCHeaderFont.Text, CSng(Me.RFCHeaderFontSize.Text), FontStyle.Underline, GraphicsUnit.Point)
                    Case Else
                        .HeaderFont = New Font(Me.RFCHeaderFont.Text, CSng(Me.RFCHeaderFontSize.Text), GraphicsUnit.Point)
                End Select

                ' Uses the same order as the header font: combinations first, then single styles,
                ' then regular.
                Select Case True
                    Case Me.RTBPrintFooterBold.Pressed AndAlso Me.RTBPrintFooterItalic.Pressed AndAlso Me.RTBPrintFooterUnderline.Pressed
                        .FooterFont = New Font(Me.RFCFooterFont.Text, CSng(Me.RFCFooterFontSize.Text), FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline, GraphicsUnit.Point)
                    Case Me.RTBPrintFooterBold.Pressed AndAlso Me.RTBPrintFooterItalic.Pressed
                        .FooterFont = New Font(Me.RFCFooterFont.Text, CSng(Me.RFCFooterFontSize.Text), FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point)
                    Case Me.RTBPrintFooterBold.Pressed AndAlso Me.RTBPrintFooterUnderline.Pressed
                        .FooterFont = New Font(Me.RFCFooterFont.Text, CSng(Me.RFCFooterFontSize.Text), FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point)
                    Case Me.RTBPrintFooterItalic.Pressed AndAlso Me.RTBPrintFooterUnderline.Pressed
                        .FooterFont = New Font(Me.RFCFooterFont.Text, CSng(Me.RFCFooterFontSize.Text), FontStyle.Italic Or FontStyle.Underline, GraphicsUnit.Point)
                    Case Me.RTBPrintFooterBold.Pressed
                        .FooterFont = New Font(Me.RFCFooterFont.Text, CSng(Me.RFCFooterFontSize.Text), FontStyle.Bold, GraphicsUnit.Point)
                    Case Me.RTBPrintFooterItalic.Pressed
                        .FooterFont = New Font(Me.RFCFooterFont.Text, CSng(Me.RFCFooterFontSize.Text), FontStyle.Italic, GraphicsUnit.Point)
                    Case Me.RTBPrintFooterUnderline.Pressed
                        .FooterFont = New Font(Me.RFCFooterFont.Text, CSng(Me.RFCFooterFontSize.Text), FontStyle.Underline, GraphicsUnit.Point)
                    Case Else
                        .FooterFont = New Font(Me.RFCFooterFont.Text, CSng(Me.RFCFooterFontSize.Text), GraphicsUnit.Point)
                End Select

            End With

            Return objCVPageSettings

        Catch ex As Exception
            ' Any exception, such as unreadable font size text, drops the partly built object and
            ' returns the cached settings instead.
            Return Me.CVPageSettings

        End Try
    End Function

    Private Sub OnMenuPrint(ByVal MySender As Object, ByVal e As System.EventArgs)
        ' The panel is printed, with the page layout the ribbon shows, before the print actions are shown.
        Me.PagesetOK()
        Print()
        ShowPrintActions()
    End Sub

    ''' <summary>
    ''' Offers the print menu's actions (print, preview, page setup, print document) once a
    ''' document has been printed.
    ''' </summary>
    Private Sub ShowPrintActions()
        ' Only sets items visible and hides none, so once a print has run every item in the print
        ' menu stays shown.
        For Each MyItem As C1.Win.C1Ribbon.RibbonItem In Me.RMPrint.Items
            MyItem.Visible = True
        Next
    End Sub
End Class
