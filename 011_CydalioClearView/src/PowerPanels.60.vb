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
    ''' Created and initialised on first read, then the same instance is returned on every later
    ''' read.
    ''' </summary>
    Public ReadOnly Property CVPageSettings() As CVPageSettings
        Get
            If mvarCVPageSettings Is Nothing Then
                mvarCVPageSettings = New CVPageSettings
                mvarCVPageSettings.Initialise()
            End If
            Return mvarCVPageSettings
        End Get
    End Property

    ''' <summary>
    ''' Builds a new settings object from the current state of the print option controls on each
    ''' call. It does not change the cached CVPageSettings.
    ''' </summary>
    Friend Function GetCVPageSettings() As CVPageSettings
        Try

            Dim objCVPageSettings As New CVPageSettings

            With objCVPageSettings

                .Landscape = Me.rbLandscape.Checked
                ' Paper size has no control on this panel, so it is carried over from the cached
                ' settings.
                .PaperSize = Me.CVPageSettings.PaperSize

                ' A negative value skips the margin and leaves whatever the new object starts
                ' with. Each margin is stored twice: in printer units for the page, and as the raw
                ' control value.
                If Me.numMarginTop.Value >= 0 Then
                    .PageMargins.Top = Me.ToPrinterUnits(CDbl(Me.numMarginTop.Value))
                    .MarginTop = CSng(Me.numMarginTop.Value)
                End If

                If Me.numMarginBottom.Value >= 0 Then
                    .PageMargins.Bottom = Me.ToPrinterUnits(CDbl(Me.numMarginBottom.Value))
                    .MarginBottom = CSng(Me.numMarginBottom.Value)
                End If

                If Me.numMarginLeft.Value >= 0 Then
                    .PageMargins.Left = Me.ToPrinterUnits(CDbl(Me.numMarginLeft.Value))
                    .MarginLeft = CSng(Me.numMarginLeft.Value)
                End If

                If Me.numMarginRight.Value >= 0 Then
                    .PageMargins.Right = Me.ToPrinterUnits(CDbl(Me.numMarginRight.Value))
                    .MarginRight = CSng(Me.numMarginRight.Value)
                End If

                .HeaderText = Me.txtHeader.Text
                .FooterText = Me.txtFooter.Text
                .HeaderColor = Me.cpHeaderColor.Color
                .FooterColor = Me.cpFooterColor.Color

                ' If none of the options is checked, HeaderAlign keeps the value the new object
                ' starts with. The same applies to the footer alignment.
                Select Case True
                    Case Me.rbHeaderLeft.Checked
                        .HeaderAlign = AlignHorzEnum.Left
                    Case Me.rbHeaderCenter.Checked
                        .HeaderAlign = AlignHorzEnum.Center
                    Case Me.rbHeaderRight.Checked
                        .HeaderAlign = AlignHorzEnum.Right
                End Select

                Select Case True
                    Case Me.rbFooterLeft.Checked
                        .FooterAlign = AlignHorzEnum.Left
                    Case Me.rbFooterCenter.Checked
                        .FooterAlign = AlignHorzEnum.Center
                    Case Me.rbFooterRight.Checked
                        .FooterAlign = AlignHorzEnum.Right
                End Select

                ' Select Case True takes the first branch whose condition holds, so the
                ' three-style case must stay above the two-style cases, and those above the
                ' single-style cases. Otherwise a combined selection would lose a style.
                Select Case True
                    Case Me.chkHeaderBold.Checked AndAlso Me.chkHeaderItalic.Checked AndAlso Me.chkUnderline.Checked
                        .HeaderFont = New Font(DirectCast(Me.cboHeaderFontName.SelectedItem, String), CSng(Me.cboHeaderFontSize.SelectedItem), FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline, GraphicsUnit.Point)
                    Case Me.chkHeaderBold.Checked AndAlso Me.chkHeaderItalic.Checked
                        .HeaderFont = New Font(DirectCast(Me.cboHeaderFontName.SelectedItem, String), CSng(Me.cboHeaderFontSize.SelectedItem), FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point)
                    Case Me.chkHeaderBold.Checked AndAlso Me.chkUnderline.Checked
                        .HeaderFont = New Font(DirectCast(Me.cboHeaderFontName.SelectedItem, String), CSng(Me.cboHeaderFontSize.SelectedItem), FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point)
                    Case Me.chkHeaderItalic.Checked AndAlso Me.chkUnderline.Checked
                        .HeaderFont = New Font(DirectCast(Me.cboHeaderFontName.SelectedItem, String), CSng(Me.cboHeaderFontSize.SelectedItem), FontStyle.Italic Or FontStyle.Underline, GraphicsUnit.Point)
                    Case Me.chkHeaderBold.Checked
                        .HeaderFont = New Font(DirectCast(Me.cboHeaderFontName.SelectedItem, String), CSng(Me.cboHeaderFontSize.SelectedItem), FontStyle.Bold, GraphicsUnit.Point)
                    Case Me.chkHeaderItalic.Checked
                        .HeaderFont = New Font(DirectCast(Me.cboHeaderFontName.SelectedItem, String), CSng(Me.cboHeaderFontSize.SelectedItem), FontStyle.Italic, GraphicsUnit.Point)
                    Case Me.chkUnderline.Checked
                        .HeaderFont = New Font(DirectCast(Me.cboHeaderFontName.SelectedItem, String), CSng(Me.cboHeaderFontSize.SelectedItem), FontStyle.Underline, GraphicsUnit.Point)
                    Case Else
                        ' Plain style. The size is in points because of GraphicsUnit.Point.
                        .HeaderFont = New Font(DirectCast(Me.cboHeaderFontName.SelectedItem, String), CSng(Me.cboHeaderFontSize.SelectedItem), GraphicsUnit.Point)
                End Select

                ' Same ordering rule as the header font: the most combined styles are tested
                ' first.
                Select Case True
                    Case Me.chkFooterBold.Checked AndAlso Me.chkFooterItalic.Checked AndAlso Me.chkUnderline.Checked
                        .FooterFont = New Font(DirectCast(Me.cboFooterFontName.SelectedItem, String), CSng(Me.cboFooterFontSize.SelectedItem), FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline, GraphicsUnit.Point)
                    Case Me.chkFooterBold.Checked AndAlso Me.chkFooterItalic.Checked
                        .FooterFont = New Font(DirectCast(Me.cboFooterFontName.SelectedItem, String), CSng(Me.cboFooterFontSize.SelectedItem), FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point)
                    Case Me.chkFooterBold.Checked AndAlso Me.chkUnderline.Checked
                        .FooterFont = New Font(DirectCast(Me.cboFooterFontName.SelectedItem, String), CSng(Me.cboFooterFontSize.SelectedItem), FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Point)
                    Case Me.chkFooterItalic.Checked AndAlso Me.chkUnderline.Checked
                        .FooterFont = New Font(DirectCast(Me.cboFooterFontName.SelectedItem, String), CSng(Me.cboFooterFontSize.SelectedItem), FontStyle.Italic Or FontStyle.Underline, GraphicsUnit.Point)
                    Case Me.chkFooterBold.Checked
                        .FooterFont = New Font(DirectCast(Me.cboFooterFontName.SelectedItem, String), CSng(Me.cboFooterFontSize.SelectedItem), FontStyle.Bold, GraphicsUnit.Point)
                    Case Me.chkFooterItalic.Checked
                        .FooterFont = New Font(DirectCast(Me.cboFooterFontName.SelectedItem, String), CSng(Me.cboFooterFontSize.SelectedItem), FontStyle.Italic, GraphicsUnit.Point)
                    Case Me.chkUnderline.Checked
                        .FooterFont = New Font(DirectCast(Me.cboFooterFontName.SelectedItem, String), CSng(Me.cboFooterFontSize.SelectedItem), FontStyle.Underline, GraphicsUnit.Point)
                    Case Else
                        .FooterFont = New Font(DirectCast(Me.cboFooterFontName.SelectedItem, String), CSng(Me.cboFooterFontSize.SelectedItem), GraphicsUnit.Point)
                End Select

            End With

            Return objCVPageSettings

        Catch ex As Exception
            ' Any failure while reading the controls returns the cached settings rather than a
            ' half-filled object. A missing font size becomes 0 through CSng, and the Font
            ' constructor throws on that, so an empty size list ends up here.
            Return Me.CVPageSettings

        End Try
    End Function

    Private Sub OnMenuPrint(ByVal MySender As Object, ByVal e As System.EventArgs)
        ' The panel is printed before the print actions are shown.
        Print()
        ShowPrintActions()
    End Sub

End Class
