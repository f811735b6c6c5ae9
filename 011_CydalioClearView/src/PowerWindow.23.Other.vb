' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.23.vb.

Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports C1.C1Excel
Imports C1.Win.C1InputPanel
Imports C1.Win.C1FlexGrid

Partial Public Class PowerWindow

    ''' <summary>
    ''' Builds the contents of the Axes ribbon menu: a horizontal and a vertical axis submenu, each
    ''' holding captions, toggle groups and a More Options button.
    ''' </summary>
    Private Sub CreateAxisMenus()
        ' A non-empty menu means it was already built, so repeat calls add no duplicate items or
        ' handlers. Example: after one build the menu holds RMAxisX and RMAxisY, Count is 2, and
        ' the method returns at once.
        If RMGraphAxes.Items.Count > 0 Then Return

        'Primary Horizontal Axis

        RMAxisX = New C1.Win.C1Ribbon.RibbonMenu()
        ' The X axis position choices and the X axis label placement choices each get a caption, a
        ' toggle group and three toggle buttons.
        RLAxisX = New C1.Win.C1Ribbon.RibbonLabel()
        RTGAxisX = New C1.Win.C1Ribbon.RibbonToggleGroup()
        RTBAxisXNone = New C1.Win.C1Ribbon.RibbonToggleButton()
        RTBAxisXLeftRight = New C1.Win.C1Ribbon.RibbonToggleButton()
        RTBAxisXRightLeft = New C1.Win.C1Ribbon.RibbonToggleButton()
        RLAxisXLabels = New C1.Win.C1Ribbon.RibbonLabel()
        RTGAxisXLabels = New C1.Win.C1Ribbon.RibbonToggleGroup()
        RTBAxisXNoLabels = New C1.Win.C1Ribbon.RibbonToggleButton()
        RTBAxisXLabelsTop = New C1.Win.C1Ribbon.RibbonToggleButton()
        RTBAxisXLabelsBottom = New C1.Win.C1Ribbon.RibbonToggleButton()
        ' This separator is kept in a field, unlike the one the vertical menu gets.
        RibbonSeparator27 = New C1.Win.C1Ribbon.RibbonSeparator()
        ' This is the last item of the horizontal submenu.
        RTBAxisXMoreOptions = New C1.Win.C1Ribbon.RibbonButton()

        'Primary Vertical Axis

        RMAxisY = New C1.Win.C1Ribbon.RibbonMenu()
        ' The Y side mirrors the X side and adds a third block for the label number format.
        RLAxisY = New C1.Win.C1Ribbon.RibbonLabel()
        RTGAxisY = New C1.Win.C1Ribbon.RibbonToggleGroup()
        RTBAxisYNone = New C1.Win.C1Ribbon.RibbonToggleButton()
        RTBAxisYTopBottom = New C1.Win.C1Ribbon.RibbonToggleButton()
        RTBAxisYBottomTop = New C1.Win.C1Ribbon.RibbonToggleButton()
        RLAxisYLabels = New C1.Win.C1Ribbon.RibbonLabel()
        RTGAxisYLabels = New C1.Win.C1Ribbon.RibbonToggleGroup()
        RTBAxisYNoLabels = New C1.Win.C1Ribbon.RibbonToggleButton()
        RTBAxisYLabelsLeft = New C1.Win.C1Ribbon.RibbonToggleButton()
        RTBAxisYLabelsRight = New C1.Win.C1Ribbon.RibbonToggleButton()
        ' The format block has four toggles, which OnAxisYLabelsFormat maps to AxisYScale values 0
        ' to 3.
        RLAxisYFormat = New C1.Win.C1Ribbon.RibbonLabel()
        RTGAxisYFormat = New C1.Win.C1Ribbon.RibbonToggleGroup()
        RTBAxisYFormatDefault = New C1.Win.C1Ribbon.RibbonToggleButton()
        RTBAxisYFormatThousands = New C1.Win.C1Ribbon.RibbonToggleButton()
        RTBAxisYFormatMillions = New C1.Win.C1Ribbon.RibbonToggleButton()
        RTBAxisYFormatBillions = New C1.Win.C1Ribbon.RibbonToggleButton()
        ' This is the More Options button of the vertical submenu, placed after its separator.
        RTBAxisYFormatOptions = New C1.Win.C1Ribbon.RibbonButton()

        ' The order of the Add calls is the display order, so the horizontal submenu comes before
        ' the vertical one.
        RMGraphAxes.Items.Add(RMAxisX)
        RMGraphAxes.Items.Add(RMAxisY)
        RMGraphAxes.Name = "RMGraphAxes"
        RMGraphAxes.Text = "Axes"

        ' Each caption is added just before the group it titles, and the separator comes just
        ' before More Options.
        RMAxisX.Items.Add(RLAxisX)
        RMAxisX.Items.Add(RTGAxisX)
        RMAxisX.Items.Add(RLAxisXLabels)
        RMAxisX.Items.Add(RTGAxisXLabels)
        RMAxisX.Items.Add(RibbonSeparator27)
        RMAxisX.Items.Add(RTBAxisXMoreOptions)
        RMAxisX.Name = "RMAxisX"
        RMAxisX.Text = "Primary Horizontal Axis"

        RLAxisX.Name = "RLAxisX"
        RLAxisX.Text = "Axis Position"

        ' Three position choices are added to one toggle group, with None first.
        RTGAxisX.Items.Add(RTBAxisXNone)
        RTGAxisX.Items.Add(RTBAxisXLeftRight)
        RTGAxisX.Items.Add(RTBAxisXRightLeft)
        RTGAxisX.Name = "RTGAxisX"

        RTBAxisXNone.Name = "RTBAxisXNone"
        RTBAxisXNone.Text = "None (do not display axis)"

        RTBAxisXLeftRight.Name = "RTBAxisXLeftRight"
        RTBAxisXLeftRight.Text = "Show Left to Right Axis"

        RTBAxisXRightLeft.Name = "RTBAxisXRightLeft"
        RTBAxisXRightLeft.Text = "Show Right to Left Axis"

        RLAxisXLabels.Name = "RLAxisXLabels"
        RLAxisXLabels.Text = "Axis Labels"

        ' Placement choices: no labels, top or bottom.
        RTGAxisXLabels.Items.Add(RTBAxisXNoLabels)
        RTGAxisXLabels.Items.Add(RTBAxisXLabelsTop)
        RTGAxisXLabels.Items.Add(RTBAxisXLabelsBottom)
        RTGAxisXLabels.Name = "RTGAxisXLabels"

        RTBAxisXNoLabels.Name = "RTBAxisXNoLabels"
        RTBAxisXNoLabels.Text = "Show Axis without labeling"

        RTBAxisXLabelsTop.Name = "RTBAxisXLabelsTop"
        RTBAxisXLabelsTop.Text = "Show Axis Labels on Top"

        RTBAxisXLabelsBottom.Name = "RTBAxisXLabelsBottom"
        RTBAxisXLabelsBottom.Text = "Show Axis Labels on Bottom"

        RibbonSeparator27.Name = "RibbonSeparator27"

        RTBAxisXMoreOptions.Name = "RTBAxisXMoreOptions"
        RTBAxisXMoreOptions.Text = "More Options..."

        RMAxisY.Items.Add(RLAxisY)
        RMAxisY.Items.Add(RTGAxisY)
        RMAxisY.Items.Add(RLAxisYLabels)
        RMAxisY.Items.Add(RTGAxisYLabels)
        RMAxisY.Items.Add(RLAxisYFormat)
        RMAxisY.Items.Add(RTGAxisYFormat)
        ' This separator is created inline and kept in no field, so later code can only reach it
        ' through RMAxisY.Items.
        RMAxisY.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        RMAxisY.Items.Add(RTBAxisYFormatOptions)
        RMAxisY.Name = "RMAxisY"
        RMAxisY.Text = "Primary Vertical Axis"

        RLAxisY.Name = "RLAxisY"
        RLAxisY.Text = "Axis Position"

        ' Vertical position choices, in the same order as the horizontal ones.
        RTGAxisY.Items.Add(RTBAxisYNone)
        RTGAxisY.Items.Add(RTBAxisYTopBottom)
        RTGAxisY.Items.Add(RTBAxisYBottomTop)
        RTGAxisY.Name = "RTGAxisY"

        RTBAxisYNone.Name = "RTBAxisYNone"
        RTBAxisYNone.Text = "None (do not display axis)"

        RTBAxisYTopBottom.Name = "RTBAxisYTopBottom"
        RTBAxisYTopBottom.Text = "Show Top to Bottom Axis"

        RTBAxisYBottomTop.Name = "RTBAxisYBottomTop"
        RTBAxisYBottomTop.Text = "Show Bottom to Top Axis"

        RLAxisYLabels.Name = "RLAxisYLabels"
        RLAxisYLabels.Text = "Axis Labels"

        RTGAxisYLabels.Items.Add(RTBAxisYNoLabels)
        RTGAxisYLabels.Items.Add(RTBAxisYLabelsLeft)
        RTGAxisYLabels.Items.Add(RTBAxisYLabelsRight)
        RTGAxisYLabels.Name = "RTGAxisYLabels"

        RTBAxisYNoLabels.Name = "RTBAxisYNoLabels"
        RTBAxisYNoLabels.Text = "Show Axis without labeling"

        RTBAxisYLabelsLeft.Name = "RTBAxisYLabelsLeft"
        RTBAxisYLabelsLeft.Text = "Show Axis labels Left"

        RTBAxisYLabelsRight.Name = "RTBAxisYLabelsRight"
        RTBAxisYLabelsRight.Text = "Show Axis labels Right"

        RLAxisYFormat.Name = "RLAxisYFormat"
        RLAxisYFormat.Text = "Axis Labels format"

        ' The format toggles are added in the order Default, Thousands, Millions, Billions,
        ' matching scales 0, 1, 2 and 3.
        RTGAxisYFormat.Items.Add(RTBAxisYFormatDefault)
        RTGAxisYFormat.Items.Add(RTBAxisYFormatThousands)
        RTGAxisYFormat.Items.Add(RTBAxisYFormatMillions)
        RTGAxisYFormat.Items.Add(RTBAxisYFormatBillions)
        ' The Name string here differs from the field name RTGAxisYFormat, so a lookup by name
        ' must use this string.
        RTGAxisYFormat.Name = "RTGAxisYLabelsFormat"

        RTBAxisYFormatDefault.Name = "RTBAxisYFormatDefault"
        RTBAxisYFormatDefault.Text = "Show Default Axis"

        RTBAxisYFormatThousands.Name = "RTBAxisYFormatThousands"
        RTBAxisYFormatThousands.Text = "Show Axis labels in Thousands"

        RTBAxisYFormatMillions.Name = "RTBAxisYFormatMillions"
        RTBAxisYFormatMillions.Text = "Show Axis labels in Millions"

        RTBAxisYFormatBillions.Name = "RTBAxisYFormatBillions"
        RTBAxisYFormatBillions.Text = "Show Axis labels in Billions"

        RTBAxisYFormatOptions.Name = "RTBAxisYFormatOptions"
        RTBAxisYFormatOptions.Text = "More Options..."

        ' Only the four format toggles get a Click handler in this method. They all share one
        ' handler, which tells them apart by sender. Because of the guard at the top, each handler
        ' is attached once per build.
        AddHandler RTBAxisYFormatDefault.Click, AddressOf OnAxisYLabelsFormat
        AddHandler RTBAxisYFormatThousands.Click, AddressOf OnAxisYLabelsFormat
        AddHandler RTBAxisYFormatMillions.Click, AddressOf OnAxisYLabelsFormat
        AddHandler RTBAxisYFormatBillions.Click, AddressOf OnAxisYLabelsFormat
    End Sub

End Class
