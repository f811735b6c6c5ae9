' Builds a C1 preview document for printing. The constructor copies paper size, orientation and
' margins from a CVPageSettings object, and the Insert methods append grids, images and charts to
' the body. When generation starts, the DocumentStarting handler builds a page header and footer
' from the settings' text, font, colour and logo. If a title page is requested, it also gives the
' first page a logo-only header and an empty footer. Header and footer text goes through GetText,
' which swaps ampersand codes for page tags and document-info values, and then through
' ReplaceMarker. The style, colour and per-page header properties only store values here.
Option Explicit On
Option Strict On

Imports C1.C1Preview
Imports C1.Win.C1FlexGrid
Imports System.Drawing.Printing

Public Class CVPrintDocument
    Inherits C1.C1Preview.C1PrintDocument

#Region "Properties and fields "

    ''' <summary>
    ''' Default header pattern made only of codes that GetText replaces: title, author, company,
    ''' short and long creation date, and short and long creation time.
    ''' </summary>
    Public Const CON_HEADERTEXT As String = "&w, &author, &company, &d, &D, &t, &T"
    Public Const CON_FOOTERTEXT As String = "Page &p of &P"

    Public Enum ColumnBehaviourEnum
        cbFitToPage
        cbMaintaintSize
    End Enum

    Public Enum CellStyleEnum
        hsOriginal
        hsGrayscale
        hsCustom
    End Enum

    Private mn_ColumnBehaviour As ColumnBehaviourEnum
    Private mn_HdrStyle As CVPrintDocument.CellStyleEnum
    Private mo_HdrBackColor As System.Drawing.Color
    Private mo_HdrForeColor As System.Drawing.Color

    Private mn_DataStyle As CVPrintDocument.CellStyleEnum
    Private mo_DataBackColor As System.Drawing.Color
    Private mo_DataForeColor As System.Drawing.Color
    Private mb_ColumnHeaderEachPage As Boolean
    Private mb_RowHeaderEachPage As Boolean

    ''' <summary>
    ''' Kept by reference and read again at DocumentStarting and in GenerateTitlePage, so later
    ''' changes to header, footer or title-page settings still take effect; the paper size and
    ''' margins copied in the constructor do not follow later changes.
    ''' </summary>
    Private mvarCVPageSettings As CVPageSettings

    Public ReadOnly Property CVPageSettings() As CVPageSettings
        Get
            Return mvarCVPageSettings
        End Get
    End Property

    Public Property HeaderStyle() As CVPrintDocument.CellStyleEnum
        Get
            Return Me.mn_HdrStyle
        End Get
        Set(ByVal value As CVPrintDocument.CellStyleEnum)
            Me.mn_HdrStyle = value
        End Set
    End Property

    Public Property HeaderBackColor() As System.Drawing.Color
        Get
            Return Me.mo_HdrBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Me.mo_HdrBackColor = value
        End Set
    End Property

    Public Property HeaderForeColor() As System.Drawing.Color
        Get
            Return Me.mo_HdrForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Me.mo_HdrForeColor = value
        End Set
    End Property

    Public Property DataStyle() As CVPrintDocument.CellStyleEnum
        Get
            Return Me.mn_DataStyle
        End Get
        Set(ByVal value As CVPrintDocument.CellStyleEnum)
            Me.mn_DataStyle = value
        End Set
    End Property

    Public Property DataBackColor() As System.Drawing.Color
        Get
            Return Me.mo_DataBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Me.mo_DataBackColor = value
        End Set
    End Property

    Public Property DataForeColor() As System.Drawing.Color
        Get
            Return Me.mo_DataForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Me.mo_DataForeColor = value
        End Set
    End Property

    Public Property ColumnBehaviour() As CVPrintDocument.ColumnBehaviourEnum
        Get
            Return Me.mn_ColumnBehaviour
        End Get
        Set(ByVal value As CVPrintDocument.ColumnBehaviourEnum)
            Me.mn_ColumnBehaviour = value
        End Set
    End Property


    Public Property ColumnHeaderEachPage() As Boolean
        Get
            Return Me.mb_ColumnHeaderEachPage
        End Get
        Set(ByVal value As Boolean)
            Me.mb_ColumnHeaderEachPage = value
        End Set
    End Property

    Public Property RowHeaderEachPage() As Boolean
        Get
            Return Me.mb_RowHeaderEachPage
        End Get
        Set(ByVal value As Boolean)
            Me.mb_RowHeaderEachPage = value
        End Set
    End Property

#End Region


#Region "Constructor "

    ''' <summary>
    ''' MyCVPageSettings must not be Nothing, because its PrinterSettings is dereferenced below; the
    ''' style and behaviour defaults are set before the page layout is copied.
    ''' </summary>
    Public Sub New(MyCVPageSettings As CVPageSettings)
        MyBase.New()

        ' Millimetres become the default unit, so later measurements given without a unit, such as
        ' image sizes, are read in mm.
        Me.DefaultUnit = UnitTypeEnum.Mm

        Me.mn_HdrStyle = CVPrintDocument.CellStyleEnum.hsOriginal
        Me.mn_DataStyle = CVPrintDocument.CellStyleEnum.hsOriginal
        Me.mn_ColumnBehaviour = CVPrintDocument.ColumnBehaviourEnum.cbMaintaintSize

        Me.mb_ColumnHeaderEachPage = False
        Me.mb_RowHeaderEachPage = False

        Me.AllowNonReflowableDocs = True

        Me.mvarCVPageSettings = MyCVPageSettings

        ' The pages take the settings' paper, orientation and margins (hundredths of an inch); without a printer the
        ' settings have none to give (they throw InvalidPrinterException) and the pages keep their defaults.
        If Not MyCVPageSettings.PrinterSettings.IsValid Then Return
        With Me.PageLayouts.Default.PageSettings
            ' Worked example: a paper width of 827 hundredths of an inch becomes 8.27 inches here;
            ' the margins below convert the same way.
            .Width = New Unit(MyCVPageSettings.PaperSize.Width / 100.0, UnitTypeEnum.Inch)
            .Height = New Unit(MyCVPageSettings.PaperSize.Height / 100.0, UnitTypeEnum.Inch)
            .Landscape = MyCVPageSettings.Landscape
            .LeftMargin = New Unit(MyCVPageSettings.Margins.Left / 100.0, UnitTypeEnum.Inch)
            .RightMargin = New Unit(MyCVPageSettings.Margins.Right / 100.0, UnitTypeEnum.Inch)
            .TopMargin = New Unit(MyCVPageSettings.Margins.Top / 100.0, UnitTypeEnum.Inch)
            .BottomMargin = New Unit(MyCVPageSettings.Margins.Bottom / 100.0, UnitTypeEnum.Inch)
        End With

    End Sub

#End Region


#Region "Public Methods"

    ''' <summary>
    ''' Empties the body's render objects before the base class disposes the document.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        Me.Body.Children.Clear()

        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Writes the title centred at half the page height in an 18-unit version of the document font,
    ''' then breaks the page; it does nothing unless the settings ask for a title page and the
    ''' document is generating.
    ''' </summary>
    Public Sub GenerateTitlePage(ByVal pageTitle As String)

        Dim oTitleFont As System.Drawing.Font

        If mvarCVPageSettings.ShowTitlePage And Me.IsGenerating Then

            oTitleFont = New System.Drawing.Font(Me.Style.Font.FontFamily, 18.0F, System.Drawing.FontStyle.Regular, Me.Style.Font.Unit)

            ' The text starts at the left margin and spans the parent width, so Center alignment
            ' places it in the middle of the page.
            Me.RenderDirectText(Me.PageLayouts.Default.PageSettings.LeftMargin, "parent.height / 2", pageTitle, "parent.width", oTitleFont, Color.Black, C1.C1Preview.AlignHorzEnum.Center)

            ' The page break keeps the following content off the title page, which
            ' SetFirstPageHeaderAndFooter gives its own layout.
            Me.NewPage()

        End If

    End Sub

#End Region


#Region "Private Methods regarding getting and formatting the header/footer text "

    ''' <summary>
    ''' Runs at DocumentStarting. A header is built when there is header text or a logo, and a
    ''' footer when there is footer text; otherwise each is set to Nothing. The title-page layout
    ''' comes last because it clones the default layout and must see the header and footer just set.
    ''' </summary>
    Private Sub AdaptPageLayoutToExtendedPageSettings()

        If Not String.IsNullOrEmpty(mvarCVPageSettings.HeaderText) Or Not String.IsNullOrEmpty(mvarCVPageSettings.CompanyLogo) Then
            Me.SetPageHeader()
        Else
            Me.PageLayouts.Default.PageHeader = Nothing
        End If

        If Not String.IsNullOrEmpty(mvarCVPageSettings.FooterText) Then
            Me.SetPageFooter()
        Else
            Me.PageLayouts.Default.PageFooter = Nothing
        End If

        If mvarCVPageSettings.ShowTitlePage Then
            Me.SetFirstPageHeaderAndFooter()
        End If

    End Sub

    ''' <summary>
    ''' Assembles the header as a RenderArea holding the logo and/or text, with a horizontal rule
    ''' added last.
    ''' </summary>
    Private Sub SetPageHeader()

        Dim oLine As RenderLine
        Dim oHeaderFont As System.Drawing.Font
        Dim oArea As RenderArea
        Dim oLogo As RenderImage
        Dim oText As RenderText
        Dim oImageAlign As C1.C1Preview.ImageAlign
        Dim oLogoBitmap As System.Drawing.Bitmap

        oLine = New RenderLine
        oArea = New RenderArea

        ' Starts from a 10-unit version of the document font; a HeaderFont set in the settings
        ' replaces it.
        oHeaderFont = New System.Drawing.Font(Me.Style.Font.FontFamily, 10.0F, System.Drawing.FontStyle.Regular, Me.Style.Font.Unit)

        If Me.CVPageSettings.HeaderFont IsNot Nothing Then
            oHeaderFont = Me.CVPageSettings.HeaderFont
        End If

        oText = Nothing
        oLogo = Nothing

        ' The rule is a 0.1 mm black line spanning the full width inside a 5 mm tall box; each
        ' branch below sets its vertical position.
        oLine.Style.ShapeLine = New C1.C1Preview.LineDef("0.1mm", Color.Black)
        oLine.Width = "parent.width"
        oLine.Height = "5mm"
        oLine.Line.X1 = 0
        oLine.Line.X2 = "width"

        ' The caller only gets here when logo or text is present, so exactly one branch runs. With
        ' both present, the rule sits at a third of its box height; with only one, it sits at
        ' half.
        If Not String.IsNullOrEmpty(mvarCVPageSettings.CompanyLogo) AndAlso Not String.IsNullOrEmpty(mvarCVPageSettings.HeaderText) Then

            ' logo and header text
            oLine.Line.Y1 = "height / 3"
            oLine.Line.Y2 = "height / 3"

            ' CompanyLogo is treated as an image file path; if the file cannot be loaded, the
            ' Bitmap constructor throws during DocumentStarting.
            oLogoBitmap = New System.Drawing.Bitmap(mvarCVPageSettings.CompanyLogo)
            ' The logo is aligned horizontally as the settings say, centred vertically, and given
            ' the full parent width.
            oImageAlign = New C1.C1Preview.ImageAlign(mvarCVPageSettings.CompanyLogoAlignment, C1.C1Preview.ImageAlignVertEnum.Center, False, False, True, False, False)
            oLogo = New RenderImage(oLogoBitmap, oImageAlign)
            oLogo.Width = "parent.width"
            oArea.Children.Add(oLogo)

            ' The text passes through GetText first and ReplaceMarker second; the Color.Black
            ' given here is replaced by HeaderColor on the next line.
            oText = New RenderText(Me.ReplaceMarker(Me.GetText(mvarCVPageSettings.HeaderText)), oHeaderFont, Color.Black, mvarCVPageSettings.HeaderAlignment)
            oText.Style.TextColor = mvarCVPageSettings.HeaderColor
            oText.Style.TextAlignHorz = mvarCVPageSettings.HeaderAlignment
            oText.Style.TextAlignVert = C1.C1Preview.AlignVertEnum.Center
            oArea.Children.Add(oText)

        ElseIf String.IsNullOrEmpty(mvarCVPageSettings.CompanyLogo) And Not String.IsNullOrEmpty(mvarCVPageSettings.HeaderText) Then

            ' header text only
            oLine.Line.Y1 = "height / 2"
            oLine.Line.Y2 = "height / 2"

            oText = New RenderText(Me.ReplaceMarker(Me.GetText(mvarCVPageSettings.HeaderText)), oHeaderFont, Color.Black, mvarCVPageSettings.HeaderAlignment)
            oText.Style.TextColor = mvarCVPageSettings.HeaderColor
            oText.Style.TextAlignHorz = mvarCVPageSettings.HeaderAlignment
            oText.Style.TextAlignVert = C1.C1Preview.AlignVertEnum.Center
            oArea.Children.Add(oText)

        ElseIf Not String.IsNullOrEmpty(mvarCVPageSettings.CompanyLogo) And String.IsNullOrEmpty(mvarCVPageSettings.HeaderText) Then

            ' logo only
            oLine.Line.Y1 = "height / 2"
            oLine.Line.Y2 = "height / 2"

            oLogoBitmap = New System.Drawing.Bitmap(mvarCVPageSettings.CompanyLogo)
            oImageAlign = New C1.C1Preview.ImageAlign(mvarCVPageSettings.CompanyLogoAlignment, C1.C1Preview.ImageAlignVertEnum.Center, False, False, True, False, False)
            oLogo = New RenderImage(oLogoBitmap, oImageAlign)
            oLogo.Width = "parent.width"
            oArea.Children.Add(oLogo)

        End If

        ' The rule is added after the logo and text, so it comes last in the area.
        oArea.Children.Add(oLine)

        Me.PageLayouts.Default.PageHeader = oArea

    End Sub

    ''' <summary>
    ''' Replaces only the literal marker "[CurrentDateShortFormat]", using today's short date at the
    ''' moment the header or footer is built. This differs from &amp;d, which uses the document's
    ''' creation time.
    ''' </summary>
    Private Function ReplaceMarker(ByVal text As String) As String

        Return text.Replace("[CurrentDateShortFormat]", Date.Now.ToShortDateString())

    End Function

    ''' <summary>
    ''' Builds the footer as a RenderArea with the 5 mm rule box first and the text after it, so the
    ''' line comes before the footer text.
    ''' </summary>
    Private Sub SetPageFooter()

        Dim oArea As RenderArea
        Dim oFooterFont As System.Drawing.Font
        Dim oLine As RenderLine
        Dim oText As RenderText

        oLine = New RenderLine
        oArea = New RenderArea

        ' The font fallback works the same way as in the header: a 10-unit document font unless
        ' FooterFont is set.
        oFooterFont = New System.Drawing.Font(Me.Style.Font.FontFamily, 10.0F, System.Drawing.FontStyle.Regular, Me.Style.Font.Unit)

        If Me.CVPageSettings.FooterFont IsNot Nothing Then
            oFooterFont = Me.CVPageSettings.FooterFont
        End If

        oText = New RenderText(Me.ReplaceMarker(Me.GetText(mvarCVPageSettings.FooterText)), oFooterFont, Color.Black, mvarCVPageSettings.FooterAlignment)
        oText.Style.TextColor = mvarCVPageSettings.FooterColor

        oLine.Style.ShapeLine = New C1.C1Preview.LineDef("0.1mm", Color.Black)
        oLine.Width = "parent.width"
        oLine.Height = "5mm"
        oLine.Line.X1 = 0
        oLine.Line.X2 = "width"
        oLine.Line.Y1 = "height / 2"
        oLine.Line.Y2 = "height / 2"

        oArea.Children.Add(oLine)
        oArea.Children.Add(oText)

        Me.PageLayouts.Default.PageFooter = oArea

    End Sub

    ''' <summary>
    ''' The first-page layout is a clone of the default one, so page size and margins match. Its
    ''' header is replaced by the logo alone, or Nothing when there is no logo, and its footer by an
    ''' empty RenderText, so the title page shows no header text or page number.
    ''' </summary>
    Private Sub SetFirstPageHeaderAndFooter()

        Dim oLogo As RenderImage
        Dim oImageAlign As C1.C1Preview.ImageAlign
        Dim oLogoBitmap As System.Drawing.Bitmap

        oLogo = Nothing

        If Not String.IsNullOrEmpty(mvarCVPageSettings.CompanyLogo) Then

            oLogoBitmap = New System.Drawing.Bitmap(mvarCVPageSettings.CompanyLogo)
            oImageAlign = New C1.C1Preview.ImageAlign(mvarCVPageSettings.CompanyLogoAlignment, C1.C1Preview.ImageAlignVertEnum.Center, False, False, True, False, False)
            oLogo = New RenderImage(oLogoBitmap, oImageAlign)
            oLogo.Width = "parent.width"

        End If

        Me.PageLayouts.FirstPage = CType(Me.PageLayouts.Default.Clone(), C1.C1Preview.PageLayout)
        Me.PageLayouts.FirstPage.PageHeader = oLogo
        Me.PageLayouts.FirstPage.PageFooter = New RenderText()

    End Sub

    ''' <summary>
    ''' Maps indexes 0 to 4 onto the five names. Any other index, including a negative one, throws
    ''' inside the Try and falls back, so 7 returns "Axis7".
    ''' </summary>
    Private Function GetAxisName(MyAxis As Integer) As String
        Try
            Return Split("Columns|Rows|Pages|Sections|Chapters", "|")(MyAxis)
        Catch
            Return "Axis" & CStr(MyAxis)
        End Try
    End Function


#End Region


#Region "Private Methods regarding adding tables and charts to the document "

    Public Sub InsertC1FlexGrid1(ByVal MyGridControl As C1FlexGrid)

        Dim Margins As Drawing.Printing.Margins
        Dim printDocumentInGrid As Drawing.Printing.PrintDocument
        Dim oRenderC1Printable As RenderC1Printable

        ' The C1PrintDocument supports the insertion of a C1FlexGrid as a C1Printable object.
        ' It is now also possible to directly insert a C1FlexGrid. Using a C1Printable ensures
        ' that the C1FlexGrid is processed in a special way... if we insert the object directly
        ' the control is processed following the standard Printing Library behavior... we could
        ' compare the difference by inserting the C1FlexGrid directly and comparing the results
        ' obtained.

        oRenderC1Printable = New RenderC1Printable

        ' Changes the grid's own PrintDocument before rendering: landscape, and all four margins
        ' set to 25, which PrintDocument reads as hundredths of an inch.
        printDocumentInGrid = CType(MyGridControl.PrintParameters.PrintDocument, Drawing.Printing.PrintDocument)
        printDocumentInGrid.DefaultPageSettings.Landscape = True
        Margins = CType(printDocumentInGrid.DefaultPageSettings.Margins, Drawing.Printing.Margins)
        ' setting different margins to force grid resize options
        Margins.Left = 25
        Margins.Right = 25
        Margins.Top = 25
        Margins.Bottom = 25

        oRenderC1Printable.Object = MyGridControl
        ' "auto" lets the printable object take its own width instead of being stretched to the
        ' page.
        oRenderC1Printable.Width = "auto"

        Me.RenderBlock(oRenderC1Printable)

        ' After RenderBlock has laid the grid out, the render tree is emptied and the reference
        ' dropped, and a garbage collection is forced.
        oRenderC1Printable.Children.Clear()
        oRenderC1Printable.Document.Body.Children.Clear()
        oRenderC1Printable = Nothing

        System.GC.Collect()

    End Sub

    Public Sub InsertC1FlexGrid(ByVal MyGridControl As C1FlexGrid)

    End Sub

    ''' <summary>
    ''' For each page, counts the cells of the first table fragment found inside a printable
    ''' fragment; pages without one get 0. Example: three pages holding 40, 40 and 12 cells give
    ''' {40, 40, 12}.
    ''' </summary>
    Private Function GetNumberOfRenderTableCellsOnEachPage(ByRef documentWithRenderedTable As C1PrintDocument) As Generic.List(Of Integer)

        Dim numberOfTableCellsOnEachPage As Generic.List(Of Integer) = New Generic.List(Of Integer)
        Dim renderTableFragment As RenderTableFragment = Nothing
        Dim renderFragment As RenderFragment = Nothing
        Dim numberOfCells As Integer = 0
        Dim page As C1Page

        For Each page In documentWithRenderedTable.Pages
            numberOfCells = 0

            For Each renderFragment In page.Fragments

                If TypeOf renderFragment Is RenderC1PrintableFragment Then
                    ' Only a printable fragment's first child is examined, and Exit For stops at
                    ' the first match on each page.
                    If TypeOf renderFragment.Children.Item(0) Is RenderTableFragment Then

                        renderTableFragment = CType(renderFragment.Children.Item(0), RenderTableFragment)
                        numberOfCells = renderTableFragment.Children.Count
                        Exit For

                    End If
                End If


            Next

            ' Pages are visited in index order, so inserting at page.Index appends to the end of
            ' the list.
            numberOfTableCellsOnEachPage.Insert(page.Index, numberOfCells)

        Next

        Return numberOfTableCellsOnEachPage

    End Function

    ''' <summary>
    ''' Redraws the image into a bitmap of MyWidth by MyHeight pixels, then renders it as a block
    ''' with those same numbers as its size, centred and keeping its aspect ratio.
    ''' </summary>
    Public Sub InsertImage(ByVal MyImage As Image, MyWidth As Integer, MyHeight As Integer)

        Dim ImageAlign As C1.C1Preview.ImageAlign
        Dim oResizedBMP As System.Drawing.Bitmap

        oResizedBMP = New Bitmap(MyImage, MyWidth, MyHeight)

        ' ImageAlign is a structure, so Nothing gives it default field values before the three
        ' settings below.
        ImageAlign = Nothing
        ImageAlign.BestFit = True
        ImageAlign.AlignHorz = C1.C1Preview.ImageAlignHorzEnum.Center
        ImageAlign.KeepAspectRatio = True

        Me.RenderBlockImage(oResizedBMP, MyWidth, MyHeight, ImageAlign)

    End Sub

    Public Sub InsertC1Chart2D(ByVal MyChartToRender As C1.Win.C1Chart.C1Chart)

        Dim OldBounds As System.Drawing.Rectangle

        Dim dScaleFactor As Double
        Dim oRenderC1Printable As RenderC1Printable

        oRenderC1Printable = New RenderC1Printable
        oRenderC1Printable.Object = MyChartToRender
        ' Both split behaviours are Never, so the chart is never broken across pages.
        oRenderC1Printable.SplitHorzBehavior = SplitBehaviorEnum.Never
        oRenderC1Printable.SplitVertBehavior = SplitBehaviorEnum.Never
        oRenderC1Printable.Width = "100%"
        oRenderC1Printable.Height = "100%"

        dScaleFactor = Me.GetScaleFactor(MyChartToRender)

        OldBounds = MyChartToRender.Bounds

        ' Scale resizes the live control, so the printable captures the chart at page size rather
        ' than screen size.
        MyChartToRender.Scale(New SizeF(CSng(dScaleFactor), CSng(dScaleFactor)))

        Me.RenderBlock(oRenderC1Printable)

        ' Restores the control's on-screen size and place after rendering, since Scale resized the live
        ' control and moved it by the same factor.
        MyChartToRender.Bounds = OldBounds

    End Sub

    ''' <summary>
    ''' Returns the smaller of the two fit ratios, so the scaled chart fits in both directions.
    ''' Example: 500 pt by 700 pt free at 96 dpi gives 1890 by 2646; for a 600 by 400 chart the
    ''' ratios are 3.15 and 6.615, so 3.15 is returned.
    ''' </summary>
    Private Function GetScaleFactor(ByRef MyChartToRender As C1.Win.C1Chart.C1Chart) As Double

        Dim myGraphics As System.Drawing.Graphics
        Dim AvailableHeight As Integer
        Dim AvailableWidth As Integer
        Dim ImageHeight As Integer
        Dim imageWidth As Integer
        Dim HeightFactor As Double
        Dim WidthFactor As Double
        Dim Scale As Double

        myGraphics = MyChartToRender.CreateGraphics

        ' Uses the current PageLayout rather than PageLayouts.Default. The free size is the page
        ' size minus both margins, measured in points.
        AvailableWidth = CInt((Me.PageLayout.PageSettings.Width.ConvertUnit(UnitTypeEnum.Point) - Me.PageLayout.PageSettings.RightMargin.ConvertUnit(UnitTypeEnum.Point) - Me.PageLayout.PageSettings.LeftMargin.ConvertUnit(UnitTypeEnum.Point)) / 25.4 * myGraphics.DpiX)
        AvailableHeight = CInt((Me.PageLayout.PageSettings.Height.ConvertUnit(UnitTypeEnum.Point) - Me.PageLayout.PageSettings.BottomMargin.ConvertUnit(UnitTypeEnum.Point) - Me.PageLayout.PageSettings.TopMargin.ConvertUnit(UnitTypeEnum.Point)) / 25.4 * myGraphics.DpiY)

        imageWidth = MyChartToRender.Width
        ImageHeight = MyChartToRender.Height

        ' These are Double divisions, so a chart of zero width or height yields an infinite factor
        ' instead of an exception.
        WidthFactor = CDbl(AvailableWidth) / CDbl(imageWidth)
        HeightFactor = CDbl(AvailableHeight) / CDbl(ImageHeight)

        If WidthFactor < HeightFactor Then
            Scale = WidthFactor
        Else
            Scale = HeightFactor
        End If

        Return Scale
    End Function

#End Region


#Region "Private Methods "

    ''' <summary>
    ''' Runs when generation starts, so the header and footer reflect the settings at that moment
    ''' rather than at construction.
    ''' </summary>
    Private Sub OnDocumentGenerateStarting(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DocumentStarting

        'PERFOMING HERE THE PRINTABLE OBJECTS ADAPTATION

        Me.AdaptPageLayoutToExtendedPageSettings()

    End Sub

    ''' <summary>
    ''' Counts the consecutive rows, starting at MyRow itself, whose displayed text in MyCol equals
    ''' MyRow's. For a column reading A, A, A, B from MyRow down, the result is 3; the last row
    ''' returns 1.
    ''' </summary>
    Private Function CountSameRows(ByVal MyGridControl As C1FlexGrid, ByVal MyRow As Integer, ByVal MyCol As Integer) As Integer

        Dim iResult As Integer
        Dim cntRow As Integer
        Dim bAreTheSame As Boolean

        iResult = 1

        If MyRow + 1 > MyGridControl.Rows.Count - 1 Then
            Return iResult
        End If

        For cntRow = MyRow + 1 To MyGridControl.Rows.Count - 1

            ' GetDataDisplay yields the formatted text, so cells with equal values but different
            ' formats count as different.
            bAreTheSame = MyGridControl.GetDataDisplay(MyRow, MyCol).Equals(MyGridControl.GetDataDisplay(cntRow, MyCol))

            If bAreTheSame Then

                iResult += 1

            Else

                Return iResult

            End If

        Next

        Return iResult

    End Function


    ''' <summary>
    ''' Works like CountSameRows but across columns: it counts the run of equal displayed text to
    ''' the right of MyCol, including MyCol itself.
    ''' </summary>
    Private Function CountSameCols(ByVal myGridControl As C1FlexGrid, ByVal MyRow As Integer, ByVal MyCol As Integer) As Integer

        Dim iResult As Integer
        Dim cntCol As Integer
        Dim bAreTheSame As Boolean

        iResult = 1

        If MyCol + 1 > myGridControl.Cols.Count - 1 Then
            Return iResult
        End If

        For cntCol = MyCol + 1 To myGridControl.Cols.Count - 1

            bAreTheSame = myGridControl.GetDataDisplay(MyRow, MyCol).Equals(myGridControl.GetDataDisplay(MyRow, cntCol))

            If bAreTheSame Then

                iResult += 1

            Else

                Return iResult

            End If

        Next

        Return iResult
    End Function

    ''' <summary>
    ''' Weights red, green and blue by 0.3, 0.59 and 0.11, and the result is opaque because alpha is
    ''' dropped. Pure red gives 76.5, which CInt rounds to the even value 76.
    ''' </summary>
    Private Function nr_GetGrayscaleFromColor(ByVal oColor As System.Drawing.Color) As System.Drawing.Color

        Dim iScale As Integer

        iScale = CInt((oColor.R * 0.3 + oColor.G * 0.59 + oColor.B * 0.11))

        Return System.Drawing.Color.FromArgb(iScale, iScale, iScale)

    End Function

    ''' <summary>
    ''' Expands the ampersand codes into C1 page tags and DocumentInfo values. Example: "&amp;w -
    ''' &amp;d" with the title "Report" becomes "Report - " followed by the short creation date.
    ''' </summary>
    Private Function GetText(ByVal sText As String) As String

        Dim sResult As String

        ' Concatenating with "" turns Nothing into an empty string. Replace returns Nothing for
        ' empty input, and the final concatenation turns that back into "".
        sResult = "" & sText
        ' Replace compares case-sensitively by default, so &p and &P, like &d and &D, are handled
        ' separately.
        sResult = Replace(sResult, "&p", "[@@PageNo@@]")
        sResult = Replace(sResult, "&P", "[@@PageCount@@]")
        sResult = Replace(sResult, "&d", Format(Me.DocumentInfo.CreationTime, "short date"))
        sResult = Replace(sResult, "&D", Format(Me.DocumentInfo.CreationTime, "long date"))
        ' Times use the current culture's short and long time patterns applied to the document's
        ' creation time.
        sResult = Replace(sResult, "&t", Format(Me.DocumentInfo.CreationTime, Application.CurrentCulture.DateTimeFormat.ShortTimePattern()))
        sResult = Replace(sResult, "&T", Format(Me.DocumentInfo.CreationTime, Application.CurrentCulture.DateTimeFormat.LongTimePattern()))
        sResult = Replace(sResult, "&w", Me.DocumentInfo.Title)
        ' The &u code is removed without any replacement.
        sResult = Replace(sResult, "&u", "")
        sResult = Replace(sResult, "&author", Me.DocumentInfo.Author)
        sResult = Replace(sResult, "&company", Me.DocumentInfo.Company)

        Return "" & sResult

    End Function

#End Region


End Class
