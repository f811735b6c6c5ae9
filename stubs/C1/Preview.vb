' Stand-in for the ComponentOne print document and preview (C1.C1Preview: C1PrintDocument, C1MultiDocument and the render
' objects; C1.Win.C1Preview: the preview dialog and pane). A document is a System.Drawing.Printing.PrintDocument: its
' body's render objects are cut into horizontal slices and laid out on pages between the page header and footer; it
' prints through System.Drawing.Printing, and the preview pane shows the same pages drawn into pictures.
Imports System.Drawing.Printing
Imports System.Globalization

Namespace C1.C1Preview

    ''' <summary>
    ''' Paginate runs from EndDoc or Generate. It measures every slice on a one-pixel bitmap scaled
    ''' by 0.96, so that its units are hundredths of an inch. It then fills page lists until a slice
    ''' would overrun the room left between the header and footer of that page's layout, or until a
    ''' NewPage marker forces a break. Printing and PageImages both call Generate first when no page
    ''' has been laid out, and then replay the stored slices through DrawPage. Thread-static fields
    ''' hold the page being drawn, the body height for best-fit pictures and whether text goes to a
    ''' printer. C1MultiDocument chains its documents' print calls, starting the next document when
    ''' the current one reports no more pages, and the preview pane lays the page pictures out in a
    ''' grid sized by its columns and zoom.
    ''' </summary>
    Public Enum UnitTypeEnum
        [Default]
        Document
        Pixel
        Point
        Inch
        Mm
        Cm
        Twips
        Percent
    End Enum

    Public Enum AlignHorzEnum
        Left
        Center
        Right
        Justify
        Near
        Far
        General
    End Enum

    Public Enum AlignVertEnum
        Top
        Center
        Bottom
        Justify
        Near
        Far
    End Enum

    Public Enum ImageAlignHorzEnum
        Left
        Center
        Right
        Near
        Far
    End Enum

    Public Enum ImageAlignVertEnum
        Top
        Center
        Bottom
    End Enum

    Public Enum SplitBehaviorEnum
        Always
        Never
        SplitIfNeeded
        SplitIfLarge
    End Enum

    ''' <summary>A length with its unit: "10mm", "0.5in", "12pt", "100%", "auto" or a number in the document's unit.</summary>
    Public Class Unit
        Public ReadOnly Property Value As Double
        Public ReadOnly Property UnitType As UnitTypeEnum
        Public ReadOnly Property Expression As String
        Public Sub New(value As Double, unitType As UnitTypeEnum)
            Me.Value = value
            Me.UnitType = unitType
        End Sub
        Public Sub New(text As String)
            Expression = text
            Dim m = System.Text.RegularExpressions.Regex.Match(If(text, "").Trim(), "^(-?[\d.]+)\s*(mm|cm|in|pt|px|tw|%)?$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            If Not m.Success Then
                UnitType = UnitTypeEnum.Default
                Return
            End If
            Value = Double.Parse(m.Groups(1).Value, CultureInfo.InvariantCulture)
            Select Case m.Groups(2).Value.ToLowerInvariant()
                Case "mm" : UnitType = UnitTypeEnum.Mm
                Case "cm" : UnitType = UnitTypeEnum.Cm
                Case "in" : UnitType = UnitTypeEnum.Inch
                Case "pt" : UnitType = UnitTypeEnum.Point
                Case "px" : UnitType = UnitTypeEnum.Pixel
                Case "tw" : UnitType = UnitTypeEnum.Twips
                Case "%" : UnitType = UnitTypeEnum.Percent
                Case Else : UnitType = UnitTypeEnum.Document
            End Select
        End Sub
        Public Shared Widening Operator CType(text As String) As Unit
            Return New Unit(text)
        End Operator
        Public Shared Widening Operator CType(value As Double) As Unit
            Return New Unit(value, UnitTypeEnum.Document)
        End Operator
        Private Shared Function PointsPer(u As UnitTypeEnum) As Double
            Select Case u
                Case UnitTypeEnum.Inch : Return 72
                Case UnitTypeEnum.Mm : Return 72 / 25.4
                Case UnitTypeEnum.Cm : Return 72 / 2.54
                Case UnitTypeEnum.Twips : Return 1 / 20
                Case UnitTypeEnum.Pixel : Return 72 / 96
                Case Else : Return 1
            End Select
        End Function
        Public Function ConvertUnit(target As UnitTypeEnum) As Double
            Return Value * PointsPer(UnitType) / PointsPer(target)
        End Function
        ''' <summary>In hundredths of an inch (the printing unit); a percent is of whole, "auto" gives auto.</summary>
        Friend Function ToDisplay(whole As Single, auto As Single) As Single
            If UnitType = UnitTypeEnum.Percent Then Return CSng(whole * Value / 100)
            If UnitType = UnitTypeEnum.Default Then
                If Expression IsNot Nothing AndAlso Expression.Contains("parent.width") OrElse Expression IsNot Nothing AndAlso Expression.Contains("parent.height") Then Return whole
                Return auto
            End If
            Return CSng(ConvertUnit(UnitTypeEnum.Inch) * 100)
        End Function
        Public Overrides Function ToString() As String
            Return If(Expression, Value.ToString(CultureInfo.InvariantCulture) & UnitType.ToString().ToLowerInvariant())
        End Function
    End Class

    ''' <summary>A line's width and color, as "0.1mm" and a color.</summary>
    Public Class LineDef
        Public Property Width As Unit
        Public Property Color As Color
        Public Sub New()
            Me.New("0.5pt", Color.Black)
        End Sub
        Public Sub New(width As Unit, color As Color)
            Me.Width = width
            Me.Color = color
        End Sub
    End Class

    Public Class LineCoordinates
        Public Property X1 As Unit
        Public Property Y1 As Unit
        Public Property X2 As Unit
        Public Property Y2 As Unit
    End Class

    Public Class ImageAlign
        Public Property AlignHorz As ImageAlignHorzEnum
        Public Property AlignVert As ImageAlignVertEnum
        Public Property BestFit As Boolean
        Public Property KeepAspectRatio As Boolean = True
        Public Sub New()
        End Sub
        Public Sub New(alignHorz As ImageAlignHorzEnum, alignVert As ImageAlignVertEnum, stretchHorz As Boolean, stretchVert As Boolean, keepAspectRatio As Boolean, tileHorz As Boolean, tileVert As Boolean)
            ' In this stub stretchHorz, stretchVert, tileHorz and tileVert are ignored, while the
            ' library's ImageAlign keeps them as its stretch and tile settings.
            Me.AlignHorz = alignHorz
            Me.AlignVert = alignVert
            Me.KeepAspectRatio = keepAspectRatio
        End Sub
    End Class

    Public Class Style
        Public Property Font As Font = New Font("Arial", 10)
        Public Property TextColor As Color = Color.Black
        Public Property BackColor As Color = Color.Empty
        Public Property TextAlignHorz As AlignHorzEnum = AlignHorzEnum.Left
        Public Property TextAlignVert As AlignVertEnum = AlignVertEnum.Top
        Public Property ShapeLine As New LineDef()
        Public Property Borders As LineDef
        Public Property Padding As Unit
    End Class

    ''' <summary>
    ''' The text of a printed page. Mono's printer graphics draws no text laid out in a rectangle in its Display unit
    ''' (hundredths of an inch), places other text as if that unit were points and prints a font a third larger than
    ''' its size: a printed page's text is laid out in points, at its size.
    ''' </summary>
    Friend Module PrintedText
        <ThreadStatic> Friend Printing As Boolean
        Friend Sub DrawText(g As Graphics, text As String, font As Font, brush As Brush, r As RectangleF, sf As StringFormat)
            If Not Printing Then
                g.DrawString(text, font, brush, r, sf)
                Return
            End If
            Dim unit = g.PageUnit
            g.PageUnit = GraphicsUnit.Point
            Using f As New Font(font.FontFamily, font.SizeInPoints * 0.75F, font.Style, GraphicsUnit.Point)
                g.DrawString(text, f, brush, New RectangleF(r.X * 0.72F, r.Y * 0.72F, r.Width * 0.72F, r.Height * 0.72F), sf)
            End Using
            g.PageUnit = unit
        End Sub
    End Module

    ''' <summary>A horizontal strip of a render object, as tall as Height, drawn at a point with a width.</summary>
    Friend Class Slice
        Public Height As Single
        Public Draw As Action(Of Graphics, RectangleF)
        Public Owner As RenderObject
        Public PageBreakBefore As Boolean
    End Class

    Public Class RenderObjectCollection
        Inherits List(Of RenderObject)
    End Class

    ''' <summary>Base of the render objects: size, style, children (stacked below the object's own content).</summary>
    Public Class RenderObject
        Public Property Width As Unit = "100%"
        Public Property Height As Unit = "auto"
        Public Property X As Unit
        Public Property Y As Unit
        Public ReadOnly Property Style As New Style()
        Public ReadOnly Property Children As New RenderObjectCollection()
        Public Property SplitHorzBehavior As SplitBehaviorEnum
        Public Property SplitVertBehavior As SplitBehaviorEnum
        Public Property Name As String
        Public Property UserData As Object
        Public Property Document As C1PrintDocument

        ''' <summary>The object's own content for a width (hundredths of an inch); none in the base.</summary>
        Friend Overridable Function OwnSlices(g As Graphics, width As Single) As IEnumerable(Of Slice)
            Return Enumerable.Empty(Of Slice)()
        End Function

        Friend Function Slices(g As Graphics, width As Single) As IEnumerable(Of Slice)
            Dim own = OwnSlices(g, width)
            For Each c In Children
                own = own.Concat(c.Slices(g, width))
            Next
            Return own
        End Function

        ''' <summary>The height of the object laid out in a width.</summary>
        Friend Function Measure(g As Graphics, width As Single) As Single
            Return Slices(g, width).Sum(Function(s) s.Height)
        End Function

        Friend Sub DrawAll(g As Graphics, r As RectangleF)
            Dim y = r.Top
            For Each s In Slices(g, r.Width)
                s.Draw(g, New RectangleF(r.Left, y, r.Width, s.Height))
                y += s.Height
            Next
        End Sub
    End Class

    Public Class RenderArea
        Inherits RenderObject
        ''' <summary>The unit of the area's measures.</summary>
        Public Property UnitType As UnitTypeEnum
        Public ReadOnly Property Pictures As RenderPictures
        Public Sub New()
            Pictures = New RenderPictures(Me)
        End Sub
        ''' <summary>Removes the area's content.</summary>
        Public Sub Clear()
            Children.Clear()
        End Sub
        ''' <summary>
        ''' Writes the page tags of the area's texts ([@@PageNo@@] the page's number, [@@PageCount@@] the page count) for a page; with
        ''' Nothing they stay fields, which each page fills in as it is drawn.
        ''' </summary>
        Public Sub ProcessPageFields(page As C1Page)
            If page Is Nothing Then Return
            Dim count = If(Document Is Nothing, 0, Document.Pages.Count)
            For Each t In Children.OfType(Of RenderText)()
                t.Text = RenderText.FillPageFields(t.Text, page.Index + 1, count)
            Next
        End Sub
    End Class

    ''' <summary>The pictures of an area: each one added is an image object at the end of the area.</summary>
    Public Class RenderPictures
        Private ReadOnly mArea As RenderArea
        Friend Sub New(area As RenderArea)
            mArea = area
        End Sub
        Public Function Add(image As Image, width As Unit, height As Unit, align As ImageAlign) As RenderImage
            Dim picture As New RenderImage(image, align) With {.Width = width, .Height = height}
            mArea.Children.Add(picture)
            Return picture
        End Function
    End Class

    Public Class RenderFragment
        Public ReadOnly Property Children As New List(Of RenderFragment)
        Friend RenderObject As RenderObject
    End Class

    Public Class RenderTableFragment
        Inherits RenderFragment
    End Class

    Public Class RenderC1PrintableFragment
        Inherits RenderFragment
    End Class

    Public Class RenderText
        Inherits RenderObject
        Public Property Text As String = ""
        Public Sub New()
        End Sub
        Public Sub New(text As String)
            Me.Text = text
        End Sub
        Public Sub New(text As String, font As Font, color As Color, align As AlignHorzEnum)
            Me.Text = text
            Style.Font = font
            Style.TextColor = color
            Style.TextAlignHorz = align
        End Sub
        Friend Overrides Function OwnSlices(g As Graphics, width As Single) As IEnumerable(Of Slice)
            If String.IsNullOrEmpty(Text) Then Return Enumerable.Empty(Of Slice)()
            Dim h = g.MeasureString(Text, Style.Font, CInt(Math.Max(1, width))).Height
            Return {New Slice With {.Height = h, .Owner = Me, .Draw = AddressOf Paint}}
        End Function
        ''' <summary>The number and count of the page being drawn, for the page fields of the texts on it.</summary>
        <ThreadStatic> Friend Shared DrawnPageNo, DrawnPageCount As Integer
        Friend Shared Function FillPageFields(text As String, pageNo As Integer, pageCount As Integer) As String
            If pageNo <= 0 Then Return text
            Return text.Replace("[@@PageNo@@]", pageNo.ToString()).Replace("[@@PageCount@@]", pageCount.ToString())
        End Function
        Private Sub Paint(g As Graphics, r As RectangleF)
            Using sf As New StringFormat()
                sf.Alignment = If(Style.TextAlignHorz = AlignHorzEnum.Center, StringAlignment.Center, If(Style.TextAlignHorz = AlignHorzEnum.Right OrElse Style.TextAlignHorz = AlignHorzEnum.Far, StringAlignment.Far, StringAlignment.Near))
                Using b As New SolidBrush(Style.TextColor)
                    PrintedText.DrawText(g, FillPageFields(Text, DrawnPageNo, DrawnPageCount), Style.Font, b, r, sf)
                End Using
            End Using
        End Sub
    End Class

    Public Class RenderDirectText
        Inherits RenderText
    End Class

    Public Class RenderImage
        Inherits RenderObject
        Public Property Image As Image
        Public Property ImageAlign As ImageAlign
        Public Sub New()
        End Sub
        Public Sub New(image As Image)
            Me.Image = image
        End Sub
        Public Sub New(image As Image, align As ImageAlign)
            Me.Image = image
            ImageAlign = align
        End Sub
        ''' <summary>The height of the body of the page being laid out (hundredths of an inch).</summary>
        <ThreadStatic> Friend Shared BodyHeight As Single
        Friend Overrides Function OwnSlices(g As Graphics, width As Single) As IEnumerable(Of Slice)
            If Image Is Nothing Then Return Enumerable.Empty(Of Slice)()
            ' the image's own size in hundredths of an inch, at most the width
            Dim w = Math.Min(Me.Width.ToDisplay(width, CSng(Image.Width * 100 / Math.Max(1, Image.HorizontalResolution))), width)
            Dim h = If(Height.UnitType = UnitTypeEnum.Default, w * Image.Height / Math.Max(1, Image.Width), Height.ToDisplay(w * Image.Height / Math.Max(1, Image.Width), 0))
            Dim a = If(ImageAlign, New ImageAlign())
            ' a best fit picture fits the page's body, keeping its aspect where asked
            If a.BestFit AndAlso BodyHeight > 0 AndAlso h > BodyHeight Then
                If a.KeepAspectRatio Then w = w * BodyHeight / h
                h = BodyHeight
            End If
            Return {New Slice With {.Height = h, .Owner = Me, .Draw = Sub(gr, r)
                                                                      Dim x = If(a.AlignHorz = ImageAlignHorzEnum.Center, r.Left + (r.Width - w) / 2, If(a.AlignHorz = ImageAlignHorzEnum.Right OrElse a.AlignHorz = ImageAlignHorzEnum.Far, r.Right - w, r.Left))
                                                                      gr.DrawImage(Image, x, r.Top, w, h)
                                                                  End Sub}}
        End Function
    End Class

    Public Class RenderBlockImage
        Inherits RenderImage
    End Class

    Public Class RenderLine
        Inherits RenderObject
        ''' <summary>Where the line runs inside its box (kept; the line is drawn across the box).</summary>
        Public ReadOnly Property Line As New LineCoordinates()
        Friend Overrides Function OwnSlices(g As Graphics, width As Single) As IEnumerable(Of Slice)
            Dim lw = CSng(Math.Max(1, Style.ShapeLine.Width.ConvertUnit(UnitTypeEnum.Inch) * 100))
            Return {New Slice With {.Height = lw + 4, .Owner = Me, .Draw = Sub(gr, r)
                                                                             Using p As New Pen(Style.ShapeLine.Color, lw)
                                                                                 gr.DrawLine(p, r.Left, r.Top + 2, r.Right, r.Top + 2)
                                                                             End Using
                                                                         End Sub}}
        End Function
    End Class

    ''' <summary>Prints a control (a grid, a chart...) as the picture it draws of itself.</summary>
    Public Class RenderC1Printable
        Inherits RenderObject
        Public Property [Object] As Object
        Friend Overrides Function OwnSlices(g As Graphics, width As Single) As IEnumerable(Of Slice)
            Dim c = TryCast([Object], Control)
            If c Is Nothing OrElse c.Width <= 0 OrElse c.Height <= 0 Then Return Enumerable.Empty(Of Slice)()
            Dim bmp As New Bitmap(c.Width, c.Height)
            c.DrawToBitmap(bmp, New Rectangle(Point.Empty, c.Size))
            ' a picture that may not split fits the page's body
            Return New RenderImage(bmp, New ImageAlign() With {.BestFit = SplitVertBehavior = SplitBehaviorEnum.Never}) With {.Width = Me.Width}.OwnSlices(g, width)
        End Function
    End Class

    Public Class C1PageSettings
        Public Property Landscape As Boolean
        Public Property PaperKind As PaperKind = PaperKind.A4
        Public Property LeftMargin As Unit = "20mm"
        Public Property RightMargin As Unit = "20mm"
        Public Property TopMargin As Unit = "20mm"
        Public Property BottomMargin As Unit = "20mm"
        Public Property Width As Unit = "210mm"
        Public Property Height As Unit = "297mm"
        Public Function Clone() As C1PageSettings
            Return DirectCast(MemberwiseClone(), C1PageSettings)
        End Function
        ''' <summary>The printing page settings these stand for.</summary>
        Public Shared Narrowing Operator CType(s As C1PageSettings) As PageSettings
            Dim ps As New PageSettings() With {.Landscape = s.Landscape}
            ps.Margins = New Margins(CInt(s.LeftMargin.ConvertUnit(UnitTypeEnum.Inch) * 100), CInt(s.RightMargin.ConvertUnit(UnitTypeEnum.Inch) * 100), CInt(s.TopMargin.ConvertUnit(UnitTypeEnum.Inch) * 100), CInt(s.BottomMargin.ConvertUnit(UnitTypeEnum.Inch) * 100))
            Return ps
        End Operator
    End Class

    Public Class PageLayout
        Public Property PageHeader As RenderObject
        Public Property PageFooter As RenderObject
        Public Property PageSettings As New C1PageSettings()
        Public Function Clone() As PageLayout
            Return New PageLayout() With {.PageHeader = PageHeader, .PageFooter = PageFooter, .PageSettings = PageSettings.Clone()}
        End Function
    End Class

    Public Class PageLayouts
        Public Property [Default] As New PageLayout()
        Public Property FirstPage As PageLayout
    End Class

    Public Class DocumentInfo
        Public Property Title As String = ""
        Public Property Author As String = ""
        Public Property Company As String = ""
        Public Property Subject As String = ""
        Public Property CreationTime As Date = Date.Now
    End Class

    ' Document attributes the program sets before it builds a preview; kept as settings.
    Public Class DocumentAttributes
        Public ReadOnly Property RecordInfo As New RecordInfoAttribute()
    End Class

    Public Class RecordInfoAttribute
        Public Property Enabled As Boolean
    End Class

    Public Class C1Page
        Public Property Index As Integer
        Public ReadOnly Property Fragments As New List(Of RenderFragment)
    End Class

    Public Class LongOperationEventArgs
        Inherits EventArgs
        Public ReadOnly Property Complete As Double
        Public Property Cancel As Boolean
        Public Sub New(complete As Double)
            Me.Complete = complete
        End Sub
    End Class

    Public Delegate Sub LongOperationEventHandler(sender As Object, e As LongOperationEventArgs)

    ''' <summary>The document: its Body holds the render objects; the page layouts give header, footer and page size.</summary>
    Public Class C1PrintDocument
        Inherits PrintDocument
        Public ReadOnly Property Body As New RenderArea()
        Public ReadOnly Property PageLayouts As New PageLayouts()
        Public ReadOnly Property DocumentInfo As New DocumentInfo()
        Public ReadOnly Property Attributes As New DocumentAttributes()
        Public ReadOnly Property Style As New Style()
        Public ReadOnly Property Pages As New List(Of C1Page)
        Public Property DefaultUnit As UnitTypeEnum = UnitTypeEnum.Inch
        Public Property PageUnit As UnitTypeEnum = UnitTypeEnum.Inch
        Public Property AllowNonReflowableDocs As Boolean
        ''' <summary>The printer settings the document prints with.</summary>
        Public ReadOnly Property PrintSettings As New PrintSettingsHolder(Me)
        Public Class PrintSettingsHolder
            Private ReadOnly mDoc As PrintDocument
            Friend Sub New(doc As PrintDocument)
                mDoc = doc
            End Sub
            Public ReadOnly Property PrinterSettings As PrinterSettings
                Get
                    Return mDoc.PrinterSettings
                End Get
            End Property
        End Class
        Public Property PageSettings As PageSettings
            Get
                Return DefaultPageSettings
            End Get
            Set(value As PageSettings)
                If value IsNot Nothing Then DefaultPageSettings = value
            End Set
        End Property
        Private mGenerating As Boolean
        Private mPageSlices As New List(Of List(Of Slice))
        Private mPrintIndex As Integer

        Public Event DocumentStarting As EventHandler
        Public Event LongOperation As LongOperationEventHandler
        ''' <summary>Raised by Generate: its handlers render the document's content.</summary>
        Public Event GenerateDocument As EventHandler

        Public Property PageLayout As PageLayout
            Get
                Return PageLayouts.Default
            End Get
            Set(value As PageLayout)
                PageLayouts.Default = value
            End Set
        End Property

        Public ReadOnly Property IsGenerating As Boolean
            Get
                Return mGenerating
            End Get
        End Property

        ''' <summary>Starts building the document: clears the body; what is rendered until EndDoc goes into it.</summary>
        Public Sub StartDoc()
            Body.Children.Clear()
            mGenerating = True
            RaiseEvent DocumentStarting(Me, EventArgs.Empty)
        End Sub

        Public Sub EndDoc()
            mGenerating = False
            Paginate()
        End Sub

        Public Sub Generate()
            Dim wasGenerating = mGenerating
            mGenerating = True
            ' content made by a GenerateDocument handler is made afresh each time
            If GenerateDocumentEvent IsNot Nothing Then Body.Children.Clear()
            RaiseEvent DocumentStarting(Me, EventArgs.Empty)
            RaiseEvent GenerateDocument(Me, EventArgs.Empty)
            mGenerating = wasGenerating
            Paginate()
        End Sub

        Protected Sub OnLongOperation(e As LongOperationEventArgs)
            RaiseEvent LongOperation(Me, e)
        End Sub

        Public Sub RenderBlock(obj As RenderObject)
            obj.Document = Me
            Body.Children.Add(obj)
        End Sub

        Public Sub RenderBlockImage(image As Image, width As Unit, height As Unit, align As ImageAlign)
            RenderBlock(New RenderImage(image, align) With {.Width = width, .Height = height})
        End Sub

        Public Sub RenderImage(image As Image, width As Unit, height As Unit, align As ImageAlign)
            RenderBlockImage(image, width, height, align)
        End Sub

        Public Sub RenderDirectText(x As Unit, y As Unit, text As String, width As Unit, font As Font, color As Color, align As AlignHorzEnum)
            ' In this stub X and Y are stored but never used in layout, so the text becomes the
            ' next block of the body; the library draws direct text at that position on the
            ' current page.
            RenderBlock(New RenderDirectText() With {.Text = text, .X = x, .Y = y, .Width = width})
            Dim t = DirectCast(Body.Children.Last(), RenderDirectText)
            t.Style.Font = font
            t.Style.TextColor = color
            t.Style.TextAlignHorz = align
        End Sub

        Public Sub NewPage()
            Body.Children.Add(New PageBreak())
        End Sub

        Private Class PageBreak
            Inherits RenderObject
            Friend Overrides Function OwnSlices(g As Graphics, width As Single) As IEnumerable(Of Slice)
                Return {New Slice With {.Height = 0, .PageBreakBefore = True, .Draw = Sub(gr, r)
                                                                                      End Sub}}
            End Function
        End Class

        Private Function LayoutFor(pageIndex As Integer) As PageLayout
            Return If(pageIndex = 0 AndAlso PageLayouts.FirstPage IsNot Nothing, PageLayouts.FirstPage, PageLayouts.Default)
        End Function

        ''' <summary>The printable area of a page, in hundredths of an inch.</summary>
        Private Function PageArea(layout As PageLayout) As RectangleF
            Dim s = layout.PageSettings
            Dim w = CSng(s.Width.ConvertUnit(UnitTypeEnum.Inch) * 100), h = CSng(s.Height.ConvertUnit(UnitTypeEnum.Inch) * 100)
            If s.Landscape Then
                Dim t = w : w = h : h = t
            End If
            Dim l = CSng(s.LeftMargin.ConvertUnit(UnitTypeEnum.Inch) * 100), tp = CSng(s.TopMargin.ConvertUnit(UnitTypeEnum.Inch) * 100)
            Return New RectangleF(l, tp, w - l - CSng(s.RightMargin.ConvertUnit(UnitTypeEnum.Inch) * 100), h - tp - CSng(s.BottomMargin.ConvertUnit(UnitTypeEnum.Inch) * 100))
        End Function

        ''' <summary>Cuts the body into slices and fills pages with them.</summary>
        Private Sub Paginate()
            mPageSlices.Clear()
            Pages.Clear()
            Using bmp As New Bitmap(1, 1)
                Using g = Graphics.FromImage(bmp)
                    g.ScaleTransform(0.96F, 0.96F)
                    Dim current As New List(Of Slice)
                    Dim used As Single = 0
                    Dim bodyArea = PageArea(PageLayouts.Default)
                    C1.C1Preview.RenderImage.BodyHeight = bodyArea.Height - HeaderHeight(g, PageLayouts.Default, bodyArea.Width) - FooterHeight(g, PageLayouts.Default, bodyArea.Width)
                    Dim all = Body.Slices(g, bodyArea.Width).ToList()
                    For i = 0 To all.Count - 1
                        Dim layout = LayoutFor(mPageSlices.Count)
                        Dim area = PageArea(layout)
                        Dim room = area.Height - HeaderHeight(g, layout, area.Width) - FooterHeight(g, layout, area.Width)
                        Dim s = all(i)
                        If current.Count > 0 AndAlso (s.PageBreakBefore OrElse used + s.Height > room) Then
                            AddPage(current)
                            current = New List(Of Slice)
                            used = 0
                        End If
                        If Not s.PageBreakBefore Then
                            current.Add(s)
                            used += s.Height
                        End If
                        OnLongOperation(New LongOperationEventArgs((i + 1) / all.Count))
                    Next
                    If current.Count > 0 OrElse mPageSlices.Count = 0 Then AddPage(current)
                End Using
            End Using
        End Sub

        Private Sub AddPage(slices As List(Of Slice))
            mPageSlices.Add(slices)
            Dim p As New C1Page() With {.Index = Pages.Count}
            For Each o In slices.Select(Function(s) s.Owner).Distinct()
                p.Fragments.Add(New RenderFragment() With {.RenderObject = o})
            Next
            Pages.Add(p)
        End Sub

        Private Shared Function HeaderHeight(g As Graphics, layout As PageLayout, width As Single) As Single
            Return If(layout.PageHeader Is Nothing, 0, layout.PageHeader.Measure(g, width))
        End Function

        Private Shared Function FooterHeight(g As Graphics, layout As PageLayout, width As Single) As Single
            Return If(layout.PageFooter Is Nothing, 0, layout.PageFooter.Measure(g, width))
        End Function

        Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
            MyBase.OnBeginPrint(e)
            If mPageSlices.Count = 0 Then Generate()
            ' the print job takes the layout's orientation and paper (hundredths of an inch)
            Dim s = PageLayouts.Default.PageSettings
            DefaultPageSettings.Landscape = s.Landscape
            DefaultPageSettings.PaperSize = New PaperSize("Custom", CInt(s.Width.ConvertUnit(UnitTypeEnum.Inch) * 100), CInt(s.Height.ConvertUnit(UnitTypeEnum.Inch) * 100))
            mPrintIndex = 0
        End Sub

        ''' <summary>Prints one page on the printer's graphics (hundredths of an inch).</summary>
        Protected Overrides Sub OnPrintPage(e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            PrintedText.Printing = True
            DrawPage(e.Graphics, mPrintIndex)
            PrintedText.Printing = False
            mPrintIndex += 1
            e.HasMorePages = mPrintIndex < mPageSlices.Count
        End Sub

        ''' <summary>Prints as part of a multi-document.</summary>
        Friend Sub OnBeginPrintFor(e As PrintEventArgs)
            OnBeginPrint(e)
        End Sub
        Friend Sub OnPrintPageFor(e As PrintPageEventArgs)
            OnPrintPage(e)
        End Sub

        ''' <summary>Draws a page: header at the top margin, the page's slices, footer at the bottom margin.</summary>
        Private Sub DrawPage(g As Graphics, index As Integer)
            RenderText.DrawnPageNo = index + 1
            RenderText.DrawnPageCount = mPageSlices.Count
            Dim layout = LayoutFor(index)
            Dim area = PageArea(layout)
            Dim y = area.Top
            If layout.PageHeader IsNot Nothing Then
                Dim h = layout.PageHeader.Measure(g, area.Width)
                layout.PageHeader.DrawAll(g, New RectangleF(area.Left, y, area.Width, h))
                y += h
            End If
            If index < mPageSlices.Count Then
                For Each s In mPageSlices(index)
                    s.Draw(g, New RectangleF(area.Left, y, area.Width, s.Height))
                    y += s.Height
                Next
            End If
            If layout.PageFooter IsNot Nothing Then
                Dim h = layout.PageFooter.Measure(g, area.Width)
                layout.PageFooter.DrawAll(g, New RectangleF(area.Left, area.Bottom - h, area.Width, h))
            End If
            RenderText.DrawnPageNo = 0
        End Sub

        ''' <summary>The pages as pictures at 96 dpi, drawn without a printer (the preview shows these).</summary>
        Friend Function PageImages() As List(Of Image)
            ' a document never generated (built, not started) is generated when it is first shown or printed
            If mPageSlices.Count = 0 Then Generate()
            Dim list As New List(Of Image)
            For i = 0 To mPageSlices.Count - 1
                Dim s = LayoutFor(i).PageSettings
                Dim w = s.Width.ConvertUnit(UnitTypeEnum.Inch), h = s.Height.ConvertUnit(UnitTypeEnum.Inch)
                If s.Landscape Then
                    Dim t = w : w = h : h = t
                End If
                Dim bmp As New Bitmap(CInt(w * 96), CInt(h * 96))
                bmp.SetResolution(96, 96)
                Using g = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    ' world units are hundredths of an inch, as on a printer
                    g.ScaleTransform(0.96F, 0.96F)
                    DrawPage(g, i)
                End Using
                list.Add(bmp)
            Next
            Return list
        End Function

        ''' <summary>Shows the document in the print preview dialog.</summary>
        Public Sub Preview()
            Using dlg As New C1.Win.C1Preview.C1PrintPreviewDialog() With {.Document = Me}
                dlg.ShowDialog()
            End Using
        End Sub
    End Class

    ''' <summary>Several documents printed and previewed one after the other.</summary>
    Public Class C1MultiDocument
        Inherits PrintDocument
        Public ReadOnly Property Items As New List(Of C1PrintDocument)
        Public ReadOnly Property Documents As List(Of C1PrintDocument)
            Get
                Return Items
            End Get
        End Property
        Private mIndex As Integer
        Private mArgs As PrintEventArgs
        Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
            MyBase.OnBeginPrint(e)
            mIndex = 0
            mArgs = e
            If Items.Count = 0 Then Return
            Items(0).OnBeginPrintFor(e)
            ' the job is sized from this document's own settings: those of the first document's layout
            DefaultPageSettings.Landscape = Items(0).DefaultPageSettings.Landscape
            DefaultPageSettings.PaperSize = Items(0).DefaultPageSettings.PaperSize
        End Sub
        Protected Overrides Sub OnPrintPage(e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            If mIndex >= Items.Count Then Return
            Items(mIndex).OnPrintPageFor(e)
            If Not e.HasMorePages AndAlso mIndex + 1 < Items.Count Then
                mIndex += 1
                Items(mIndex).OnBeginPrintFor(mArgs)
                e.HasMorePages = True
            End If
        End Sub
        Public Sub Preview()
            Using dlg As New C1.Win.C1Preview.C1PrintPreviewDialog() With {.Document = Me}
                dlg.ShowDialog()
            End Using
        End Sub
    End Class

End Namespace

Namespace C1.Win.C1Preview

    Public Enum MouseModeEnum
        Hand
        SelectText
        Zoom
    End Enum

    Public Enum PageLayoutEnum
        SinglePage
        TwoPages
        FourPages
        EightPages
        TwelvePages
    End Enum

    Public Enum ZoomModeEnum
        Custom
        ActualSize
        PageWidth
        WholePage
    End Enum

    <Flags>
    Public Enum HistorySavedActionsEnum
        None = 0
        All = 524287
    End Enum

    ''' <summary>The preview pane: shows the pages of a C1PrintDocument or C1MultiDocument as the document draws them
    ''' (no printer needed), so many a row, scaled by the zoom.</summary>
    Public Class C1PreviewPane
        Inherits Panel
        Implements System.ComponentModel.ISupportInitialize
        Private mDocument As Object
        Private mImages As New List(Of Image)
        Private mZoomMode As ZoomModeEnum = ZoomModeEnum.WholePage
        Private mZoom As Double = 1
        Private mPageLayout As PageLayoutEnum
        Private mColumns As Integer = 1
        Public Property MouseMode As MouseModeEnum
        Public Property Continuous As Boolean = True
        Public Property MinZoomFactor As Double = 0.1
        Public Property MaxZoomFactor As Double = 10
        Public Property FixedLayout As Boolean
        Public Property CanReflow As Boolean
        Public ReadOnly Property Busy As Boolean
        Public ReadOnly Property History As New List(Of Object)
        Public Property CurrentHistoryEntry As Object
        Public Property PageSettings As PageSettings = New PageSettings()
        Public Property Rows As Integer = 1
        Public Property StartPageIndex As Integer

        Public Sub New()
            AutoScroll = True
            BackColor = SystemColors.AppWorkspace
            DoubleBuffered = True
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Public Property Document As Object
            Get
                Return mDocument
            End Get
            Set(value As Object)
                mDocument = value
                RefreshPreview()
            End Set
        End Property

        ''' <summary>Draws the document's pages again.</summary>
        Public Sub RefreshPreview()
            mImages.Clear()
            Dim d = TryCast(mDocument, C1.C1Preview.C1PrintDocument)
            If d IsNot Nothing Then mImages = d.PageImages()
            Dim m = TryCast(mDocument, C1.C1Preview.C1MultiDocument)
            If m IsNot Nothing Then mImages = m.Items.SelectMany(Function(x) x.PageImages()).ToList()
            LayoutPages()
        End Sub

        Public ReadOnly Property Pages As List(Of Image)
            Get
                Return mImages
            End Get
        End Property

        Public Property ZoomMode As ZoomModeEnum
            Get
                Return mZoomMode
            End Get
            Set(value As ZoomModeEnum)
                mZoomMode = value
                LayoutPages()
            End Set
        End Property

        ''' <summary>The scale the pages are shown at (1 = actual size).</summary>
        Public Property ZoomFactor As Double
            Get
                If mImages.Count = 0 Then Return mZoom
                Dim first = mImages(0)
                Select Case mZoomMode
                    Case ZoomModeEnum.ActualSize : Return 1
                    Case ZoomModeEnum.PageWidth : Return Math.Max(MinZoomFactor, (ClientSize.Width - 20) / (first.Width * mColumns + 10.0 * (mColumns - 1)))
                    Case ZoomModeEnum.WholePage : Return Math.Max(MinZoomFactor, Math.Min((ClientSize.Width - 20) / (first.Width * mColumns + 10.0 * (mColumns - 1)), (ClientSize.Height - 20) / CDbl(first.Height)))
                    Case Else : Return mZoom
                End Select
            End Get
            Set(value As Double)
                mZoom = Math.Max(MinZoomFactor, Math.Min(MaxZoomFactor, value))
                mZoomMode = ZoomModeEnum.Custom
                LayoutPages()
            End Set
        End Property

        Public Sub ZoomIn()
            ZoomFactor = ZoomFactor * 1.25
        End Sub

        Public Sub ZoomOut()
            ZoomFactor = ZoomFactor / 1.25
        End Sub

        Public Property PageLayout As PageLayoutEnum
            Get
                Return mPageLayout
            End Get
            Set(value As PageLayoutEnum)
                mPageLayout = value
                Select Case value
                    Case PageLayoutEnum.TwoPages : mColumns = 2 : Rows = 1
                    Case PageLayoutEnum.FourPages : mColumns = 2 : Rows = 2
                    Case PageLayoutEnum.EightPages : mColumns = 4 : Rows = 2
                    Case PageLayoutEnum.TwelvePages : mColumns = 4 : Rows = 3
                    Case Else : mColumns = 1 : Rows = 1
                End Select
                LayoutPages()
            End Set
        End Property

        Public Property Cols As Integer
            Get
                Return mColumns
            End Get
            Set(value As Integer)
                mColumns = Math.Max(1, value)
                LayoutPages()
            End Set
        End Property

        Public Property PageColumns As Integer
            Get
                Return Cols
            End Get
            Set(value As Integer)
                Cols = value
            End Set
        End Property

        Public Property PageRows As Integer
            Get
                Return Rows
            End Get
            Set(value As Integer)
                Rows = value
            End Set
        End Property

        Public Property StartPageIdx As Integer
            Get
                Return StartPageIndex
            End Get
            Set(value As Integer)
                StartPageIndex = value
                Dim z = ZoomFactor
                If mImages.Count > 0 Then AutoScrollPosition = New Point(0, CInt((value \ mColumns) * (mImages(0).Height * z + 10)))
            End Set
        End Property

        Private Sub LayoutPages()
            If mImages.Count = 0 Then
                AutoScrollMinSize = Size.Empty
            Else
                Dim z = ZoomFactor
                Dim rowsNeeded = (mImages.Count + mColumns - 1) \ mColumns
                AutoScrollMinSize = New Size(CInt(mColumns * (mImages(0).Width * z + 10)) + 10, CInt(rowsNeeded * (mImages(0).Height * z + 10)) + 10)
            End If
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            LayoutPages()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If mImages.Count = 0 Then Return
            Dim z = ZoomFactor
            For i = 0 To mImages.Count - 1
                Dim img = mImages(i)
                Dim x = 10 + (i Mod mColumns) * CInt(img.Width * z + 10) + AutoScrollPosition.X
                Dim y = 10 + (i \ mColumns) * CInt(img.Height * z + 10) + AutoScrollPosition.Y
                Dim r As New Rectangle(x, y, CInt(img.Width * z), CInt(img.Height * z))
                If Not r.IntersectsWith(e.ClipRectangle) Then Continue For
                e.Graphics.DrawImage(img, r)
                e.Graphics.DrawRectangle(Pens.Black, r)
            Next
        End Sub

        ''' <summary>Prints the document on the printer the user picks.</summary>
        Public Sub Print()
            Dim d = TryCast(mDocument, PrintDocument)
            If d Is Nothing Then Return
            Using dlg As New PrintDialog() With {.Document = d, .UseEXDialog = True}
                If dlg.ShowDialog(FindForm()) = DialogResult.OK Then d.Print()
            End Using
        End Sub

        Public Sub PageSetup()
            Dim d = TryCast(mDocument, PrintDocument)
            If d Is Nothing Then Return
            Using dlg As New PageSetupDialog() With {.Document = d}
                If dlg.ShowDialog(FindForm()) = DialogResult.OK Then RefreshPreview()
            End Using
        End Sub

        ''' <summary>Saves the pages as pictures: page 1 in the file named, the others numbered beside it.</summary>
        Public Sub SaveDocument()
            Using dlg As New SaveFileDialog() With {.Filter = "PNG images (*.png)|*.png"}
                If dlg.ShowDialog(FindForm()) <> DialogResult.OK Then Return
                For i = 0 To mImages.Count - 1
                    Dim name = If(i = 0, dlg.FileName, IO.Path.Combine(IO.Path.GetDirectoryName(dlg.FileName), IO.Path.GetFileNameWithoutExtension(dlg.FileName) & "_" & (i + 1) & ".png"))
                    mImages(i).Save(name, Imaging.ImageFormat.Png)
                Next
            End Using
        End Sub

        Public Sub ExportDocument()
            SaveDocument()
        End Sub

        ''' <summary>Groups layout changes of the pane: the pages are laid out once at its end.</summary>
        Public Class LayoutSection
            Implements IDisposable
            Private ReadOnly mPane As C1PreviewPane
            Public Sub New(pane As C1PreviewPane, actions As HistorySavedActionsEnum)
                mPane = pane
                mPane.SuspendLayout()
            End Sub
            Public Sub Dispose() Implements IDisposable.Dispose
                mPane.ResumeLayout()
                mPane.LayoutPages()
            End Sub
        End Class
    End Class

    Public Class C1PreviewThumbnailView
        Inherits Panel
        Public Property PreviewPane As C1PreviewPane
        Public Property UseImageAsThumbnail As Boolean
    End Class

    Public Class C1PreviewOutlineView
        Inherits TreeView
        Public Property PreviewPane As C1PreviewPane
    End Class

    Public Class C1PreviewTextSearchPanel
        Inherits Panel
        Public Property PreviewPane As C1PreviewPane
    End Class

    ''' <summary>The preview dialog: a Form with a tool strip (print, zoom) over a C1PreviewPane.</summary>
    Public Class C1PrintPreviewDialog
        Inherits Form
        Public ReadOnly Property PreviewPane As New C1PreviewPane() With {.Dock = DockStyle.Fill}
        Public Sub New()
            Text = "Print Preview"
            Width = 900
            Height = 700
            Dim bar As New ToolStrip()
            bar.Items.Add("Print", Nothing, Sub(s, e) PreviewPane.Print())
            bar.Items.Add("Zoom in", Nothing, Sub(s, e) PreviewPane.ZoomIn())
            bar.Items.Add("Zoom out", Nothing, Sub(s, e) PreviewPane.ZoomOut())
            bar.Items.Add("Whole page", Nothing, Sub(s, e) PreviewPane.ZoomMode = ZoomModeEnum.WholePage)
            Controls.Add(PreviewPane)
            Controls.Add(bar)
        End Sub
        Public Property Document As Object
            Get
                Return PreviewPane.Document
            End Get
            Set(value As Object)
                PreviewPane.Document = value
            End Set
        End Property
    End Class

End Namespace
