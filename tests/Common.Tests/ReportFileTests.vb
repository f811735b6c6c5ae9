' Exercises the report-file helpers in two groups. XMLHelper reads and writes CDATA values by
' element name, and saves a document to a temporary file and reads it back; the GUID and UNC-name
' helpers are checked against fixed patterns. The graph classes (colour scheme, data series,
' styles, titles, axis, legend, view and setting) are each written with BuildString and read back
' into a fresh instance with ParserXMLNode or ParseString. Each test builds its own objects, so
' nothing passes between tests except the thread culture, which the culture test restores in
' Finally.
Imports Xunit
Imports System.Xml
Imports Cydalio.Common
Imports Cydalio.Common.Graph

Public Class ReportFileTests

    <Fact>
    Public Sub CDataValuesAreReadAndWrittenByElementName()
        Dim Doc As New XmlDocument
        Doc.LoadXml("<Report><ServerUrl><![CDATA[http://localhost/ReportServer]]></ServerUrl><Path>plain</Path></Report>")
        Dim Root As XmlNode = Doc.DocumentElement
        ' ParseCDataSection gives the CDATA text of the named child. Path holds plain text without
        ' a CDATA section, and the expected result for it is an empty string, so only CDATA
        ' content counts.
        Assert.Equal("http://localhost/ReportServer", XMLHelper.ParseCDataSection(Root, "ServerUrl"))
        Assert.Equal("", XMLHelper.ParseCDataSection(Root, "Path"))
        XMLHelper.SetCDataSectionValue(Root, "ServerUrl", "http://localhost/Other")
        ' The new value is read through the one-argument overload on the node that GetXmlNode
        ' returns, so both ways of reaching the element must agree; a name with no matching child
        ' gives Nothing.
        Assert.Equal("http://localhost/Other", XMLHelper.ParseCDataSection(XMLHelper.GetXmlNode(Root, "ServerUrl")))
        Assert.Null(XMLHelper.GetXmlNode(Root, "Missing"))
    End Sub

    <Fact>
    Public Sub SavedDocumentsReadBackWithTheirText()
        Dim Doc As New XmlDocument
        ' The CDATA text holds a non-ASCII character, so saving and reading must use a matching
        ' encoding, or the final comparison fails on that character.
        Doc.LoadXml("<Solutions><Solution><![CDATA[Umsatz " & ChrW(252) & "ber Zeit]]></Solution></Solutions>")
        ' GetTempFileName creates an empty file on disk; the Finally block deletes it whether the
        ' assertions pass or not.
        Dim File As String = System.IO.Path.GetTempFileName()
        Try
            XMLHelper.SaveXML(Doc, File)
            ' MyError starts as Nothing and is expected to stay Nothing after ReadFile, before the
            ' content is compared.
            Dim MyError As ErrorInfo.ApplicationError = Nothing
            Dim Copy As New XmlDocument
            Copy.LoadXml(XMLHelper.ReadFile(File, MyError))
            Assert.Null(MyError)
            Assert.Equal("Umsatz " & ChrW(252) & "ber Zeit", XMLHelper.ParseCDataSection(Copy.DocumentElement, "Solution"))
        Finally
            System.IO.File.Delete(File)
        End Try
    End Sub

    <Fact>
    Public Sub GuidsAndUncNamesFollowTheReportFileRules()
        ' With these arguments the result must be an underscore followed by an upper-case GUID in
        ' 8-4-4-4-12 hexadecimal groups.
        Dim Id As String = Strings.GuidHelper.GetGUID(False, True)
        Assert.Matches("^_[0-9A-F]{8}-[0-9A-F]{4}-[0-9A-F]{4}-[0-9A-F]{4}-[0-9A-F]{12}$", Id)
        ' A name starting with two backslashes and a server part counts as UNC; a drive path and a
        ' lone backslash do not.
        Assert.True(Files.Filenames.IsUNCName("\\server\share"))
        Assert.False(Files.Filenames.IsUNCName("C:\reports"))
        Assert.False(Files.Filenames.IsUNCName("\"))
    End Sub

    <Fact>
    Public Sub GraphColourSchemesAndSeriesSurviveSavingAndLoading()
        ' BuildString's text is wrapped in a CDATA section, the form ParserXMLNode reads, and
        ' ParserXMLNode returns True when it succeeds.
        Dim Scheme As PivotGraphColorGenerator = PivotGraphColorGenerator.GetDefault("Red Sky")
        Dim Doc As New XmlDocument
        Dim Element As XmlElement = Doc.CreateElement("PivotGraphColorGenerator")
        Element.AppendChild(Doc.CreateCDataSection(Scheme.BuildString()))
        Dim Loaded As New PivotGraphColorGenerator
        Assert.True(Loaded.ParserXMLNode(Element))
        Assert.Equal("Red Sky", Loaded.Name)
        ' Colours are compared through ToArgb because Color equality also compares names, and a
        ' named and an unnamed colour with the same channels would otherwise differ.
        Assert.Equal(ColorTranslator.FromOle(128).ToArgb, Loaded.DataPoint1Color.ToArgb)
        Assert.Equal(Scheme.DataPoint50Color.ToArgb, Loaded.DataPoint50Color.ToArgb)

        ' Entries are reached by index. Entry 3 gets a colour and thickness, and the copy must
        ' return them together with Index 3, so positions survive the round trip. Here
        ' BuildString's text is placed as InnerXml, not in a CDATA section.
        Dim Series As New PivotGraphChartDataSeries(Nothing)
        Series(3).Color = Color.Red
        Series(3).Thickness = 4
        Element = Doc.CreateElement("DataSeries")
        Element.InnerXml = Series.BuildString()
        Dim Copy As New PivotGraphChartDataSeries(Nothing)
        Assert.True(Copy.ParserXMLNode(Element))
        Assert.Equal(Color.Red.ToArgb, Copy(3).Color.ToArgb)
        Assert.Equal(4, Copy(3).Thickness)
        Assert.Equal(3, Copy(3).Index)
    End Sub

    <Fact>
    Public Sub GraphStylesKeepTheirFontWhenLoadedUnderAnotherCulture()
        ' The culture is changed for the whole thread, so it is saved here and restored in
        ' Finally. The style is written under de-DE and read under the invariant culture; a
        ' culture-dependent number format would write 8.25 as 8,25 and break the font size.
        Dim Culture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        Try
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("de-DE")
            Dim Style As New PivotGraphStyle(Nothing)
            Style.Font = New Font("Tahoma", 8.25F, FontStyle.Bold Or FontStyle.Italic, GraphicsUnit.Point)
            Dim Saved As String = Style.BuildString()
            System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture
            Dim Loaded As New PivotGraphStyle(Nothing)
            Loaded.ParseString(Saved)
            Assert.Equal(8.25F, Loaded.Font.Size)
            Assert.Equal(FontStyle.Bold Or FontStyle.Italic, Loaded.Font.Style)
        Finally
            System.Threading.Thread.CurrentThread.CurrentCulture = Culture
        End Try
    End Sub

    <Fact>
    Public Sub Graph3DTitlesKeepCaptionsWithSemicolonsAndKeyWords()
        Dim Title As New PivotGraph3DTitle(Nothing)
        ' The caption holds a semicolon and a "Compass:" key, the same forms the saved pairs use,
        ' so the round trip shows the text is kept whole and not split into extra pairs.
        Title.Text = "Sales; Compass: North"
        Title.Compass = 4
        Title.Visible = True
        Dim Loaded As New PivotGraph3DTitle(Nothing)
        Loaded.ParseString(Title.BuildString())
        Assert.Equal("Sales; Compass: North", Loaded.Text)
        Assert.Equal(4, Loaded.Compass)
        Assert.True(Loaded.Visible)
    End Sub

    <Fact>
    Public Sub GraphAxisLegendAndTitleTextsKeepSemicolonsAndKeyWords()
        Dim Axis As New PivotGraph3DAxisProperty(Nothing)
        ' The format string holds a semicolon, the number-format section separator, which must
        ' also survive next to the pair separators.
        Axis.AnnoFormatString = "#,##0.00;(#,##0.00)"
        Axis.Title = "Sales; Min: 0"
        Axis.Max = 10
        Dim LoadedAxis As New PivotGraph3DAxisProperty(Nothing)
        LoadedAxis.ParseString(Axis.BuildString())
        Assert.Equal("#,##0.00;(#,##0.00)", LoadedAxis.AnnoFormatString)
        Assert.Equal("Sales; Min: 0", LoadedAxis.Title)
        Assert.Equal(10.0R, LoadedAxis.Max)

        Dim Legend As New PivotGraph3DLegend(Nothing)
        Legend.Text = "Regions; Type: all"
        Legend.Type = 3
        Dim LoadedLegend As New PivotGraph3DLegend(Nothing)
        LoadedLegend.ParseString(Legend.BuildString())
        Assert.Equal("Regions; Type: all", LoadedLegend.Text)
        Assert.Equal(3, LoadedLegend.Type)

        ' PivotGraphTitle is built on a PivotGraphSetting. Enabled is never set here, yet it is
        ' expected as True after loading.
        Dim Setting As New PivotGraphSetting()
        Dim Title As New PivotGraphTitle(Setting)
        Title.Title = "Q1; Enabled: no"
        Title.Compass = 3
        Dim LoadedTitle As New PivotGraphTitle(Setting)
        LoadedTitle.ParseString(Title.BuildString())
        Assert.Equal("Q1; Enabled: no", LoadedTitle.Title)
        Assert.Equal(3, LoadedTitle.Compass)
        Assert.True(LoadedTitle.Enabled)

        ' A title saved before the texts were encoded still reads back as it was written.
        LoadedTitle.ParseString("Compass:1;Enabled:true;Title:Sales 2010_x;")
        Assert.Equal("Sales 2010_x", LoadedTitle.Title)
    End Sub

    <Fact>
    Public Sub Graph3DStylesKeepTransparentColours()
        Dim Style As New PivotGraph3DStyle(Nothing)
        ' Only BackColor2 is set, to half-transparent red. After loading, its alpha must survive,
        ' and the untouched BackColor1 and ForeColor come back as Transparent and Black.
        Style.BackColor2 = Color.FromArgb(128, 255, 0, 0)
        Dim Loaded As New PivotGraph3DStyle(Nothing)
        Loaded.ParseString(Style.BuildString())
        Assert.Equal(Color.Transparent.ToArgb, Loaded.BackColor1.ToArgb)
        Assert.Equal(Color.FromArgb(128, 255, 0, 0).ToArgb, Loaded.BackColor2.ToArgb)
        Assert.Equal(Color.Black.ToArgb, Loaded.ForeColor.ToArgb)

        ' A style saved with OLE colour numbers still reads back.
        Loaded.ParseString("ForeColor:255;")
        ' OLE colour numbers keep red in the low byte, so 255 reads back as Color.Red.
        Assert.Equal(Color.Red.ToArgb, Loaded.ForeColor.ToArgb)

        ' An unchanged view must still carry its transparent back colour through the round trip.
        Dim View As New PivotGraph3DView(Nothing)
        Dim LoadedView As New PivotGraph3DView(Nothing)
        LoadedView.ParseString(View.BuildString())
        Assert.Equal(Color.Transparent.ToArgb, LoadedView.BackColor.ToArgb)
    End Sub

    <Fact>
    Public Sub GraphSettingsTakeTheNewNameWithTheirContent()
        Dim Doc As New XmlDocument
        Doc.LoadXml("<PivotGraphSetting name=""Old""/>")
        Dim Setting As New PivotGraphSetting(Doc.DocumentElement)
        ' Passing a new name with the current inner XML renames the setting. The name must appear
        ' both in ItemName and in the wrapped element's name attribute, so the setting writes into
        ' the node it was built on.
        Setting.SetnnerXML("New", Setting.GetInnerXML())
        Assert.Equal("New", Setting.ItemName)
        Assert.Equal("New", Doc.DocumentElement.GetAttribute("name"))
    End Sub

End Class
