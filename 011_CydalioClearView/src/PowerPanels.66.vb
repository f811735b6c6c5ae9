' Builds the page-layout part of the ribbon on a C1 ribbon form, then copies the current
' CVPageSettings values into it. The controls are the margin boxes, the header and footer
' formatting groups, the font-size lists and the paper-size buttons. A single method does all of
' this, and mvarIsLayoutDefined guards it; the flag is set only at the end, so later calls return
' at once. Each control is kept in a form field so the load step at the end of the method can
' reach it. CVPageSettings.Intialise must run before its paper sizes, margins and fonts are read.
Partial Public Class PowerPanels
  Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Page Layout Menus"

#Region " Page Layout "

  ''' <summary>
  ''' Builds the page-layout ribbon items once per form and then loads them from CVPageSettings.
  ''' The margin, header and footer groups are built only while they are still empty. The
  ''' font-size lists and paper-size buttons are filled on every pass that gets past the guard.
  ''' </summary>
  Private Sub PreparePageLayoutMenus()
    Dim btnPaperSize As C1.Win.C1Ribbon.RibbonToggleButton
    Dim objPaperSize As CVPaperSize

    ' The flag is set at the end of the method even when a Try block below has swallowed an error,
    ' so a pass that failed part-way is not retried on later calls.
    If mvarIsLayoutDefined Then Exit Sub

    ' The wait cursor and the progress text set here are undone by the two calls at the end of the
    ' method.
    SetCursor(Cursors.WaitCursor)
    SetPanelProgress("Initialising Pagelayout menus...", True)

    If RMPaperSize.Items.Count = 0 Then
      RMPaperSize.Items.Clear()
    End If

    ' #Region "Populate Margins"

    If RGPageMargins.Items.Count = 0 Then
      ' When the group already holds items, no new boxes are made, and only their values are
      ' reloaded further down.
      Try
        rnbMarginsTop = New C1.Win.C1Ribbon.RibbonNumericBox
        rnbMarginsRight = New C1.Win.C1Ribbon.RibbonNumericBox
        rnbMarginsBottom = New C1.Win.C1Ribbon.RibbonNumericBox
        rnbMarginsLeft = New C1.Win.C1Ribbon.RibbonNumericBox

        ' Items appear in the order they are added: top and left, a separator, then right and
        ' bottom.
        RGPageMargins.Items.Add(rnbMarginsTop)
        RGPageMargins.Items.Add(rnbMarginsLeft)
        RGPageMargins.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        RGPageMargins.Items.Add(rnbMarginsRight)
        RGPageMargins.Items.Add(rnbMarginsBottom)
        RGPageMargins.Name = "RGPageMargins"
        RGPageMargins.Text = "Margins"

        rnbMarginsTop.SmallImage = My.Resources.MarginTop
        rnbMarginsTop.Name = "RNBMarginsTop"
        rnbMarginsTop.TextAreaWidth = 30

        rnbMarginsLeft.SmallImage = My.Resources.MarginLeft
        rnbMarginsLeft.Name = "RNBMarginsLeft"
        rnbMarginsLeft.TextAreaWidth = 30

        rnbMarginsRight.SmallImage = My.Resources.MarginRight
        rnbMarginsRight.Name = "RNBMarginsRight"
        rnbMarginsRight.TextAreaWidth = 30

        rnbMarginsBottom.SmallImage = My.Resources.MarginBottom
        rnbMarginsBottom.Name = "RNBMarginsBottom"
        rnbMarginsBottom.TextAreaWidth = 30
      Catch ex As Exception
      End Try
    End If

    ' #End Region

    'Print Header Option For Report
    If rgPrintHeader.Items.Count = 0 Then
      ' The header group holds two toolbars: one for font, size, alignment and colour, and one for
      ' the header text and its bold, italic and underline toggles.
      Try
        rtbHeaderFontAlignment = New C1.Win.C1Ribbon.RibbonToolBar
        rfcHeaderFont = New C1.Win.C1Ribbon.RibbonFontComboBox
        rfcHeaderFontSize = New C1.Win.C1Ribbon.RibbonComboBox
        rtgHeaderAlignment = New C1.Win.C1Ribbon.RibbonToggleGroup
        rtbPrintHeaderNear = New C1.Win.C1Ribbon.RibbonToggleButton
        rtbPrintHeaderCenter = New C1.Win.C1Ribbon.RibbonToggleButton
        rtbPrintHeaderFar = New C1.Win.C1Ribbon.RibbonToggleButton
        rcpHeaderColor = New C1.Win.C1Ribbon.RibbonColorPicker

        rtbHeaderFontText = New C1.Win.C1Ribbon.RibbonToolBar
        rtbPrintHeader = New C1.Win.C1Ribbon.RibbonTextBox
        rtgFontType1 = New C1.Win.C1Ribbon.RibbonToggleGroup
        rtbPrintHeaderBold = New C1.Win.C1Ribbon.RibbonToggleButton
        rtbPrintHeaderItalic = New C1.Win.C1Ribbon.RibbonToggleButton
        rtbPrintHeaderUnderline = New C1.Win.C1Ribbon.RibbonToggleButton

        ' The toolbars go into the group before their own items are filled; the order of the
        ' Items.Add calls decides what is shown first, not when content is attached.
        rgPrintHeader.Items.Add(rtbHeaderFontAlignment)
        rgPrintHeader.Items.Add(rtbHeaderFontText)
        rgPrintHeader.Name = "RGPrintHeader"
        rgPrintHeader.Text = "Header"

        'Font, size, alignment and colour
        rtbHeaderFontAlignment.Items.Add(rfcHeaderFont)
        rtbHeaderFontAlignment.Items.Add(rfcHeaderFontSize)
        rtbHeaderFontAlignment.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        rtbHeaderFontAlignment.Items.Add(rtgHeaderAlignment)
        rtbHeaderFontAlignment.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        rtbHeaderFontAlignment.Items.Add(rcpHeaderColor)
        rtbHeaderFontAlignment.Name = "RTBHeaderFontAlignment"

        rfcHeaderFont.Name = "RFCHeaderFont"
        rfcHeaderFontSize.Name = "RFCHeaderFontSize"
        rfcHeaderFontSize.TextAreaWidth = 20

        rtgHeaderAlignment.Items.Add(rtbPrintHeaderNear)
        rtgHeaderAlignment.Items.Add(rtbPrintHeaderCenter)
        rtgHeaderAlignment.Items.Add(rtbPrintHeaderFar)
        rtgHeaderAlignment.Name = "RTGHeaderAlignment"

        'Near Alignment
        rtbPrintHeaderNear.Name = "RTBPrintHeaderNear"
        ' Near alignment starts pressed so a new header shows a chosen alignment; the load step
        ' below reads no alignment from CVPageSettings, so this default stays.
        rtbPrintHeaderNear.Pressed = True
        rtbPrintHeaderNear.SmallImage = AlignNearIcon.ToBitmap()

        'Center Alignment
        rtbPrintHeaderCenter.Name = "RTBPrintHeaderCenter"
        rtbPrintHeaderCenter.SmallImage = AlignCenterIcon.ToBitmap()

        'Far Alignment
        rtbPrintHeaderFar.Name = "RTBPrintHeaderFar"
        rtbPrintHeaderFar.SmallImage = AlignFarIcon.ToBitmap()

        rcpHeaderColor.Name = "RCPHeaderColor"
        rcpHeaderColor.SmallImage = FontColorIcon.ToBitmap()

        'Header text and font style
        rtbHeaderFontText.Items.Add(rtbPrintHeader)
        rtbHeaderFontText.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        rtbHeaderFontText.Items.Add(rtgFontType1)
        rtbHeaderFontText.Name = "RTBHeaderFontText"

        rtbPrintHeader.Name = "RTBPrintHeader"
        rtbPrintHeader.TextAreaWidth = 130

        'Toggle button for Bold, Italic and Underline
        rtgFontType1.Items.Add(rtbPrintHeaderBold)
        rtgFontType1.Items.Add(rtbPrintHeaderItalic)
        rtgFontType1.Items.Add(rtbPrintHeaderUnderline)
        rtgFontType1.Name = "RTGFontType1"

        rtbPrintHeaderBold.Name = "RTBPrintHeaderBold"
        rtbPrintHeaderBold.SmallImage = BoldIcon.ToBitmap()

        rtbPrintHeaderItalic.Name = "RTBPrintHeaderItalic"
        rtbPrintHeaderItalic.SmallImage = ItalicIcon.ToBitmap()

        rtbPrintHeaderUnderline.Name = "RTBPrintHeaderUnderline"
        rtbPrintHeaderUnderline.SmallImage = UnderlineIcon.ToBitmap()
      Catch ex As Exception
      End Try
    End If

    'Print Footer Option For Report
    If rgPrintFooter.Items.Count = 0 Then
      ' The footer group is built item for item like the header, with its own fields;
      ' rtgHeaderAlignment1 and rtgFontType11 are the footer's groups.
      Try
        rtbFooterFontAlignment = New C1.Win.C1Ribbon.RibbonToolBar
        rfcFooterFont = New C1.Win.C1Ribbon.RibbonFontComboBox
        rfcFooterFontSize = New C1.Win.C1Ribbon.RibbonComboBox
        rtgHeaderAlignment1 = New C1.Win.C1Ribbon.RibbonToggleGroup
        rtbPrintFooterNear = New C1.Win.C1Ribbon.RibbonToggleButton
        rtbPrintFooterCenter = New C1.Win.C1Ribbon.RibbonToggleButton
        rtbPrintFooterFar = New C1.Win.C1Ribbon.RibbonToggleButton
        rcpFooterColor = New C1.Win.C1Ribbon.RibbonColorPicker

        rtbFooterFontText = New C1.Win.C1Ribbon.RibbonToolBar
        rtbPrintFooter = New C1.Win.C1Ribbon.RibbonTextBox
        rtgFontType11 = New C1.Win.C1Ribbon.RibbonToggleGroup
        rtbPrintFooterBold = New C1.Win.C1Ribbon.RibbonToggleButton
        rtbPrintFooterItalic = New C1.Win.C1Ribbon.RibbonToggleButton
        rtbPrintFooterUnderline = New C1.Win.C1Ribbon.RibbonToggleButton

        rgPrintFooter.Items.Add(rtbFooterFontAlignment)
        rgPrintFooter.Items.Add(rtbFooterFontText)
        rgPrintFooter.Name = "RGPrintFooter"
        rgPrintFooter.Text = "Footer"

        'Font, size, alignment and colour
        rtbFooterFontAlignment.Items.Add(rfcFooterFont)
        rtbFooterFontAlignment.Items.Add(rfcFooterFontSize)
        rtbFooterFontAlignment.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        rtbFooterFontAlignment.Items.Add(rtgHeaderAlignment1)
        rtbFooterFontAlignment.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        rtbFooterFontAlignment.Items.Add(rcpFooterColor)
        rtbFooterFontAlignment.Name = "RTBFooterFontAlignment"

        rfcFooterFont.Name = "RFCFooterFont"
        rfcFooterFontSize.Name = "RFCFooterFontSize"
        rfcFooterFontSize.TextAreaWidth = 20

        rtgHeaderAlignment1.Items.Add(rtbPrintFooterNear)
        rtgHeaderAlignment1.Items.Add(rtbPrintFooterCenter)
        rtgHeaderAlignment1.Items.Add(rtbPrintFooterFar)
        rtgHeaderAlignment1.Name = "RTGHeaderAlignment1"

        'Near Alignment
        rtbPrintFooterNear.Name = "RTBPrintFooterNear"
        ' The footer gets the same near-alignment default as the header.
        rtbPrintFooterNear.Pressed = True
        rtbPrintFooterNear.SmallImage = AlignNearIcon.ToBitmap()

        'Center Alignment
        rtbPrintFooterCenter.Name = "RTBPrintFooterCenter"
        rtbPrintFooterCenter.SmallImage = AlignCenterIcon.ToBitmap()

        'Far Alignment
        rtbPrintFooterFar.Name = "RTBPrintFooterFar"
        rtbPrintFooterFar.SmallImage = AlignFarIcon.ToBitmap()

        rcpFooterColor.Name = "RCPFooterColor"
        rcpFooterColor.SmallImage = FontColorIcon.ToBitmap()

        'Footer text and font style
        rtbFooterFontText.Items.Add(rtbPrintFooter)
        rtbFooterFontText.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        rtbFooterFontText.Items.Add(rtgFontType11)
        rtbFooterFontText.Name = "RTBFooterFontText"

        rtbPrintFooter.Name = "RTBPrintFooter"
        rtbPrintFooter.TextAreaWidth = 130

        'Toggle button for Bold, Italic and Underline
        rtgFontType11.Items.Add(rtbPrintFooterBold)
        rtgFontType11.Items.Add(rtbPrintFooterItalic)
        rtgFontType11.Items.Add(rtbPrintFooterUnderline)
        rtgFontType11.Name = "RTGFontType11"

        rtbPrintFooterBold.Name = "RTBPrintFooterBold"
        rtbPrintFooterBold.SmallImage = BoldIcon.ToBitmap()

        rtbPrintFooterItalic.Name = "RTBPrintFooterItalic"
        rtbPrintFooterItalic.SmallImage = ItalicIcon.ToBitmap()

        rtbPrintFooterUnderline.Name = "RTBPrintFooterUnderline"
        rtbPrintFooterUnderline.SmallImage = UnderlineIcon.ToBitmap()
      Catch ex As Exception
      End Try
    End If

    ' #Region "Populate Font Sizes"

    Try
      rfcHeaderFontSize.Items.Clear()
      For Each objFontSize As Cydalio.Common.Constants.FontSizeEnum In System.Enum.GetValues(GetType(Cydalio.Common.Constants.FontSizeEnum))
        ' Each enum member name loses its "FontSize_" prefix, so a member named FontSize_12 is
        ' listed as "12". The list follows the order Enum.GetValues returns, which is by
        ' underlying value.
        rfcHeaderFontSize.Items.Add(Replace(objFontSize.ToString, "FontSize_", ""))
      Next
      ' "8" is only a starting text; it is replaced below when CVPageSettings has a header font.
      rfcHeaderFontSize.Text = "8"

      rfcFooterFontSize.Items.Clear()
      For Each objFontSize As Cydalio.Common.Constants.FontSizeEnum In System.Enum.GetValues(GetType(Cydalio.Common.Constants.FontSizeEnum))
        rfcFooterFontSize.Items.Add(Replace(objFontSize.ToString, "FontSize_", ""))
      Next
      rfcFooterFontSize.Text = "8"
    Catch ex As Exception
    End Try

    ' #End Region

    Try
      ' Intialise has to run before the paper sizes, margins, orientation and fonts below are
      ' read. An exception anywhere in this block skips the remaining loads, but the method still
      ' reaches its end.
      Me.CVPageSettings.Intialise()
      ' With no paper sizes, no group is added and the menu keeps whatever it already held.
      If Me.CVPageSettings.CVPaperSizes.Count > 0 Then
        ' All paper-size buttons share one toggle group, which is added to RMPaperSize as a single
        ' item after the loop.
        Dim btnGroup As New C1.Win.C1Ribbon.RibbonToggleGroup
        For Each objPaperSize In Me.CVPageSettings.CVPaperSizes
          btnPaperSize = New C1.Win.C1Ribbon.RibbonToggleButton
          btnPaperSize.Text = objPaperSize.ToString()
          ' Tag keeps the CVPaperSize object itself, so OnPaperSizeChanged can get the chosen size
          ' from the button that raised the event.
          btnPaperSize.Tag = objPaperSize
          ' The handler is attached before the matching button is pressed two lines down, so it is
          ' already wired when Pressed changes.
          AddHandler btnPaperSize.PressedChanged, AddressOf OnPaperSizeChanged
          ' Sizes are matched by PaperName with the shared String.Equals, an ordinal,
          ' case-sensitive comparison that also treats two Nothing names as equal. If several
          ' sizes share the current name, each of them is pressed.
          If String.Equals(Me.CVPageSettings.PaperSize.PaperName, objPaperSize.PaperSize.PaperName) Then
            btnPaperSize.Pressed = True
          End If
          btnGroup.Items.Add(btnPaperSize)
        Next
        RMPaperSize.Items.Add(btnGroup)
      End If

      'set the margins according to paper size
      rnbMarginsLeft.Value = ConvertMargin(Me.CVPageSettings.Margins.Left)
      ' All four margin boxes take their value from CVPageSettings.Margins through ConvertMargin
      ' rather than the raw margin numbers.
      rnbMarginsRight.Value = ConvertMargin(Me.CVPageSettings.Margins.Right)
      rnbMarginsTop.Value = ConvertMargin(Me.CVPageSettings.Margins.Top)
      rnbMarginsBottom.Value = ConvertMargin(Me.CVPageSettings.Margins.Bottom)

      ' Portrait and landscape are set as opposites, so exactly one of the two buttons ends up
      ' pressed.
      RBPortrait.Pressed = Not Me.CVPageSettings.Landscape
      RBLandscape.Pressed = Me.CVPageSettings.Landscape

      rtbPrintHeader.Text = Me.CVPageSettings.HeaderText
      rtbPrintFooter.Text = Me.CVPageSettings.FooterText
      rcpHeaderColor.Color = Me.CVPageSettings.HeaderColor
      rcpFooterColor.Color = Me.CVPageSettings.FooterColor

      ' Font settings are loaded only when a font exists; otherwise the font box keeps its text
      ' and the size list keeps "8".
      If Me.CVPageSettings.HeaderFont IsNot Nothing Then
        rfcHeaderFont.Text = Me.CVPageSettings.HeaderFont.Name
        ' CInt rounds halves to even, so a size of 10.5 shows as "10", 11.5 as "12" and 9.75 as
        ' "10"; the text need not match an entry in the list.
        rfcHeaderFontSize.Text = CStr(CInt(Me.CVPageSettings.HeaderFont.Size))
        rtbPrintHeaderBold.Pressed = Me.CVPageSettings.HeaderFont.Bold
        rtbPrintHeaderItalic.Pressed = Me.CVPageSettings.HeaderFont.Italic
        rtbPrintHeaderUnderline.Pressed = Me.CVPageSettings.HeaderFont.Underline
      End If

      ' The footer is checked on its own, so a missing header font does not stop the footer font
      ' from loading, and the reverse.
      If Me.CVPageSettings.FooterFont IsNot Nothing Then
        rfcFooterFont.Text = Me.CVPageSettings.FooterFont.Name
        rfcFooterFontSize.Text = CStr(CInt(Me.CVPageSettings.FooterFont.Size))
        rtbPrintFooterBold.Pressed = Me.CVPageSettings.FooterFont.Bold
        rtbPrintFooterItalic.Pressed = Me.CVPageSettings.FooterFont.Italic
        rtbPrintFooterUnderline.Pressed = Me.CVPageSettings.FooterFont.Underline
      End If
    Catch ex As Exception
    End Try

    ' From here on every call returns at the guard, so later changes to CVPageSettings are not
    ' pulled into the ribbon by this method.
    mvarIsLayoutDefined = True

    SetCursor(Cursors.Default)
    ' This pairs with the SetPanelProgress call at the start that passed True, replacing its text
    ' with the finishing message.
    SetPanelProgress(My.Resources.Messages.Finalising, False)
  End Sub

#End Region

#End Region

End Class
