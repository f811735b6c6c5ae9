' Builds and keeps current the ribbon controls for a pivot table's snapshot comparison: a
' calculation choice, None/Simple/Icons mode toggles, icon sets with status buttons, highlight
' colour pickers, and a view group with a measure list and a show-only filter. The controls for
' each of the four ribbon groups are created only while that group is empty, and their clicks are
' wired to shared handlers. After that, every call refills the measure list from the table's data,
' hides the option groups and shows only those that match the table's snapshot setter type. In
' Simple or Icons mode it loads the matching colours or status images and has the table reapply
' its snapshot and refresh. The mvarSnapshotChanged flag is raised at the start and lowered on
' every Exit Sub and at the end.
Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " SNAPSHOT SECTION "

#Region " INITIALISATION "

    ''' <summary>
    ''' Builds each snapshot ribbon group only while it is still empty, so repeated calls reuse
    ''' the existing controls. Every call then syncs the toggle state, group visibility, colour
    ''' pickers and status icons from Me.PivotTable.SnapshotSettings.
    ''' </summary>
    Private Sub InitialiseSnapshotMenus()

        ' Each section below has its own button, label and loop-item variables; oMenu is reused
        ' twice, first to remember the previous measure selection and later to read the chosen
        ' highlight category.
        Dim oItem As C1.Win.C1Ribbon.RibbonButton
        Dim oLabel As C1.Win.C1Ribbon.RibbonLabel
        Dim oRibItem As C1.Win.C1Ribbon.RibbonItem

        Dim oOption As C1.Win.C1Ribbon.RibbonButton
        Dim oLabel1 As C1.Win.C1Ribbon.RibbonLabel
        Dim oRibItem1 As C1.Win.C1Ribbon.RibbonItem

        Dim oOptionC As C1.Win.C1Ribbon.RibbonButton
        Dim oLabelC As C1.Win.C1Ribbon.RibbonLabel
        Dim oRibItemC As C1.Win.C1Ribbon.RibbonItem

        Dim oOptionM As C1.Win.C1Ribbon.RibbonButton
        Dim oLabelM As C1.Win.C1Ribbon.RibbonLabel

        Dim blnFound As Boolean
        Dim oRibItemM As C1.Win.C1Ribbon.RibbonItem
        Dim oList As Olap.Data.PivotMeasures
        Dim oMeasure As Olap.Data.PivotMeasure
        Dim oMenu As C1.Win.C1Ribbon.RibbonButton

        Dim enumSimpleView As Win.OLAP.SnapshotSimpleColors
        Dim oButton As C1.Win.C1Ribbon.RibbonButton
        Dim enumSimpleIcon As Win.OLAP.SnapshotSimpleIcons

        ' The flag is raised before any control is built or changed and is lowered on each Exit
        ' Sub and at the end, so within this method it stays True from here until one of those
        ' exits.
        mvarSnapshotChanged = True

        '================ SNAPSHOT CALCULATIONS

        If Me.RibbonGroupSnapshot.Items.Count = 0 Then

            ' Runs only while the calculations group has no items, which on the first call builds
            ' this combo and the mode toolbar; later calls find two items in the group and skip to
            ' the icon-set check.
            Me.RCBSimpleCalculations = New C1.Win.C1Ribbon.RibbonComboBox()
            Me.RCBSimpleCalculations.DropDownStyle = C1.Win.C1Ribbon.RibbonComboBoxStyle.DropDownList
            Me.RCBSimpleCalculations.MaxDropDownItems = 15
            Me.RCBSimpleCalculations.TextAreaWidth = 150

            oLabel = New C1.Win.C1Ribbon.RibbonLabel("Snapshot calculations")

            oItem = New C1.Win.C1Ribbon.RibbonButton("Updated above Current")
            oItem.Tag = Win.OLAP.SnapshotViews.UpdatedOverCurrent
            ' The caption label goes in at index 0, ahead of every option; it carries no Tag, so
            ' the handler loop below passes over it.
            Me.RCBSimpleCalculations.Items.Add(oLabel)
            Me.RCBSimpleCalculations.Items.Add(oItem)
            ' Selecting the first option as soon as it is added makes Updated above Current the
            ' starting calculation.
            Me.RCBSimpleCalculations.SelectedItem = oItem

            oItem = New C1.Win.C1Ribbon.RibbonButton("Current above Updated")
            oItem.Tag = Win.OLAP.SnapshotViews.CurrentOverUpdated
            Me.RCBSimpleCalculations.Items.Add(oItem)

            oItem = New C1.Win.C1Ribbon.RibbonButton("Difference (Current - Updated)")
            oItem.Tag = Win.OLAP.SnapshotViews.Difference
            Me.RCBSimpleCalculations.Items.Add(oItem)

            oItem = New C1.Win.C1Ribbon.RibbonButton("Difference In % (Current - Updated)/Current")
            oItem.Tag = Win.OLAP.SnapshotViews.DifferencePercent
            Me.RCBSimpleCalculations.Items.Add(oItem)

            oItem = New C1.Win.C1Ribbon.RibbonButton("Ratio (Current/Updated)")
            oItem.Tag = Win.OLAP.SnapshotViews.Ratio
            Me.RCBSimpleCalculations.Items.Add(oItem)

            oItem = New C1.Win.C1Ribbon.RibbonButton("Markup (Current - Updated)/Updated")
            oItem.Tag = Win.OLAP.SnapshotViews.Markup
            Me.RCBSimpleCalculations.Items.Add(oItem)

            oItem = New C1.Win.C1Ribbon.RibbonButton("Current")
            oItem.Tag = Win.OLAP.SnapshotViews.Current
            Me.RCBSimpleCalculations.Items.Add(oItem)

            oItem = New C1.Win.C1Ribbon.RibbonButton("Updated")
            oItem.Tag = Win.OLAP.SnapshotViews.Updated
            Me.RCBSimpleCalculations.Items.Add(oItem)

            ' Only items whose Tag is a SnapshotViews value get the OnSimpleSelection click
            ' handler, so the label is never wired; the icon-set and highlight combos below repeat
            ' this pattern with their own enum types, and this one handler receives clicks from
            ' three combos whose Tags are of three different types.
            For Each oRibItem In Me.RCBSimpleCalculations.Items
                If oRibItem.Tag IsNot Nothing Then
                    If oRibItem.Tag.GetType Is GetType(Win.OLAP.SnapshotViews) Then
                        oItem = TryCast(oRibItem, C1.Win.C1Ribbon.RibbonButton)
                        If oItem IsNot Nothing Then
                            AddHandler oItem.Click, AddressOf OnSimpleSelection
                        End If
                    End If
                End If
            Next

            '================ SNAPSHOT MENUS

            Me.RTBMenus = New C1.Win.C1Ribbon.RibbonToolBar()

            ' The mode toolbar is laid out as the Show label, then the None, Simple and Icons
            ' toggles with separators between them; the Pressed state of these toggles is reset
            ' and set again from the settings further down on every call.
            oLabel = New C1.Win.C1Ribbon.RibbonLabel("Show")

            Me.RTBNone = New C1.Win.C1Ribbon.RibbonToggleButton()
            Me.RTBNone.Text = My.Resources.SnapshotNone

            Me.RTBSimple = New C1.Win.C1Ribbon.RibbonToggleButton()
            Me.RTBSimple.Text = My.Resources.SnapshotSimple

            Me.RTBIcons = New C1.Win.C1Ribbon.RibbonToggleButton()
            Me.RTBIcons.Text = "Icons"

            Me.RTBMenus.Items.Add(oLabel)
            Me.RTBMenus.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
            Me.RTBMenus.Items.Add(Me.RTBNone)
            Me.RTBMenus.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
            Me.RTBMenus.Items.Add(Me.RTBSimple)
            Me.RTBMenus.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
            Me.RTBMenus.Items.Add(Me.RTBIcons)

            ' The group ends up with the calculations combo first and the mode toolbar second.
            Me.RibbonGroupSnapshot.Items.Add(Me.RCBSimpleCalculations)
            Me.RibbonGroupSnapshot.Items.Add(Me.RTBMenus)

            ' All three mode toggles share OnRibbonItemClick; their Pressed values decide, further
            ' down, which of the other snapshot groups are shown.
            AddHandler Me.RTBNone.Click, AddressOf OnRibbonItemClick
            AddHandler Me.RTBSimple.Click, AddressOf OnRibbonItemClick
            AddHandler Me.RTBIcons.Click, AddressOf OnRibbonItemClick

        End If

        '================ ICON SETS

        If Me.RibbonGroupSnapshotIcons.Items.Count = 0 Then

            ' Built only while the icon group is empty: a combo of nine icon sets and a Status
            ' toolbar whose three toggle buttons show the Down, Flat and Up images of the chosen
            ' set.
            Me.RCBSimpleIcons = New C1.Win.C1Ribbon.RibbonComboBox()
            Me.RCBSimpleIcons.DropDownStyle = C1.Win.C1Ribbon.RibbonComboBoxStyle.DropDownList
            Me.RCBSimpleIcons.MaxDropDownItems = 15
            Me.RCBSimpleIcons.TextAreaWidth = 150

            oLabel1 = New C1.Win.C1Ribbon.RibbonLabel("Icon sets")

            oOption = New C1.Win.C1Ribbon.RibbonButton("Cylinder")
            oOption.Tag = Win.OLAP.SnapshotSimpleIcons.Cylinder
            Me.RCBSimpleIcons.Items.Add(oLabel1)
            Me.RCBSimpleIcons.Items.Add(oOption)
            ' Cylinder is the starting icon set, so the image switch further down uses its images
            ' until another set is selected.
            Me.RCBSimpleIcons.SelectedItem = oOption

            oOption = New C1.Win.C1Ribbon.RibbonButton("Face")
            oOption.Tag = Win.OLAP.SnapshotSimpleIcons.Face
            Me.RCBSimpleIcons.Items.Add(oOption)

            oOption = New C1.Win.C1Ribbon.RibbonButton("Guage")
            oOption.Tag = Win.OLAP.SnapshotSimpleIcons.Gauge
            Me.RCBSimpleIcons.Items.Add(oOption)

            oOption = New C1.Win.C1Ribbon.RibbonButton("Reverse Guage")
            oOption.Tag = Win.OLAP.SnapshotSimpleIcons.ReverseGauge
            Me.RCBSimpleIcons.Items.Add(oOption)

            oOption = New C1.Win.C1Ribbon.RibbonButton("Road Sign")
            oOption.Tag = Win.OLAP.SnapshotSimpleIcons.RoadSign
            Me.RCBSimpleIcons.Items.Add(oOption)

            oOption = New C1.Win.C1Ribbon.RibbonButton("Shape")
            oOption.Tag = Win.OLAP.SnapshotSimpleIcons.Shape
            Me.RCBSimpleIcons.Items.Add(oOption)

            oOption = New C1.Win.C1Ribbon.RibbonButton("Thermometer")
            oOption.Tag = Win.OLAP.SnapshotSimpleIcons.Thermometer
            Me.RCBSimpleIcons.Items.Add(oOption)

            oOption = New C1.Win.C1Ribbon.RibbonButton("Traffic Light")
            oOption.Tag = Win.OLAP.SnapshotSimpleIcons.TrafficLight
            Me.RCBSimpleIcons.Items.Add(oOption)

            oOption = New C1.Win.C1Ribbon.RibbonButton("Variance")
            oOption.Tag = Win.OLAP.SnapshotSimpleIcons.Variance
            Me.RCBSimpleIcons.Items.Add(oOption)

            For Each oRibItem1 In Me.RCBSimpleIcons.Items
                If oRibItem1.Tag IsNot Nothing Then
                    If oRibItem1.Tag.GetType Is GetType(Win.OLAP.SnapshotSimpleIcons) Then
                        oOption = TryCast(oRibItem1, C1.Win.C1Ribbon.RibbonButton)
                        If oOption IsNot Nothing Then
                            AddHandler oOption.Click, AddressOf OnSimpleSelection
                        End If
                    End If
                End If
            Next

            Me.RTBSimpleIcons = New C1.Win.C1Ribbon.RibbonToolBar()

            oLabel1 = New C1.Win.C1Ribbon.RibbonLabel("Status")

            ' The three status buttons get empty text because their content comes from the
            ' SmallImage assigned in the icon switch below.
            Me.RTBIconDown = New C1.Win.C1Ribbon.RibbonToggleButton()
            Me.RTBIconDown.Text = ""

            Me.RTBIconFlat = New C1.Win.C1Ribbon.RibbonToggleButton()
            Me.RTBIconFlat.Text = ""

            Me.RTBIconUp = New C1.Win.C1Ribbon.RibbonToggleButton()
            Me.RTBIconUp.Text = ""

            Me.RTBSimpleIcons.Items.Add(oLabel1)
            Me.RTBSimpleIcons.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
            Me.RTBSimpleIcons.Items.Add(Me.RTBIconDown)
            Me.RTBSimpleIcons.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
            Me.RTBSimpleIcons.Items.Add(Me.RTBIconFlat)
            Me.RTBSimpleIcons.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
            Me.RTBSimpleIcons.Items.Add(Me.RTBIconUp)

            Me.RibbonGroupSnapshotIcons.Items.Add(Me.RCBSimpleIcons)
            Me.RibbonGroupSnapshotIcons.Items.Add(Me.RTBSimpleIcons)
            ' The icon group is created hidden; whether it shows is decided by the Icons toggle
            ' later in this method.
            Me.RibbonGroupSnapshotIcons.Visible = False

        End If

        '================ SIMPLE HIGHLIGHTING

        If Me.RibbonGroupSnapshotColors.Items.Count = 0 Then

            ' Built only while the highlight group is empty: a combo choosing a change category
            ' (Positive, Negative, No change) whose colours the two pickers display, and a toolbar
            ' holding the fore and back colour pickers.
            Me.RCBSimpleColors = New C1.Win.C1Ribbon.RibbonComboBox()
            Me.RCBSimpleColors.DropDownStyle = C1.Win.C1Ribbon.RibbonComboBoxStyle.DropDownList
            Me.RCBSimpleColors.MaxDropDownItems = 15
            Me.RCBSimpleColors.TextAreaWidth = 150

            oLabelC = New C1.Win.C1Ribbon.RibbonLabel("Simple Highlighting")

            oOptionC = New C1.Win.C1Ribbon.RibbonButton("Positive")
            oOptionC.Tag = Win.OLAP.SnapshotSimpleColors.Positive
            Me.RCBSimpleColors.Items.Add(oLabelC)
            Me.RCBSimpleColors.Items.Add(oOptionC)
            ' Positive is the default category, so on a first call in Simple mode the pickers are
            ' loaded with the positive fore and back colours.
            Me.RCBSimpleColors.SelectedItem = oOptionC

            oOptionC = New C1.Win.C1Ribbon.RibbonButton("Negative")
            oOptionC.Tag = Win.OLAP.SnapshotSimpleColors.Negative
            Me.RCBSimpleColors.Items.Add(oOptionC)

            oOptionC = New C1.Win.C1Ribbon.RibbonButton("No change")
            oOptionC.Tag = Win.OLAP.SnapshotSimpleColors.NoChange
            Me.RCBSimpleColors.Items.Add(oOptionC)

            For Each oRibItemC In Me.RCBSimpleColors.Items
                If oRibItemC.Tag IsNot Nothing Then
                    If oRibItemC.Tag.GetType Is GetType(Win.OLAP.SnapshotSimpleColors) Then
                        oOptionC = TryCast(oRibItemC, C1.Win.C1Ribbon.RibbonButton)
                        If oOptionC IsNot Nothing Then
                            AddHandler oOptionC.Click, AddressOf OnSimpleSelection
                        End If
                    End If
                End If
            Next

            '================ Foreground Color

            Me.RCBSimpleForeColor = New C1.Win.C1Ribbon.RibbonColorPicker()
            Me.RCBSimpleForeColor.SmallImage = Me.ImageList16.Images(31)
            Me.RCBSimpleForeColor.Name = "RCBSimpleForeColor"
            Me.RCBSimpleForeColor.ToolTip = My.Resources.SnapshotForeColor

            '================ Background Color

            Me.RCBSimpleBackColor = New C1.Win.C1Ribbon.RibbonColorPicker()
            Me.RCBSimpleBackColor.SmallImage = Me.ImageList16.Images(32)
            Me.RCBSimpleBackColor.Name = "RCBSimpleBackColor"
            Me.RCBSimpleBackColor.ToolTip = My.Resources.SnapshotBackColor

            Me.RTBSimpleColors = New C1.Win.C1Ribbon.RibbonToolBar()
            Me.RTBSimpleColors.Items.Add(Me.RCBSimpleForeColor)
            Me.RTBSimpleColors.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
            Me.RTBSimpleColors.Items.Add(Me.RCBSimpleBackColor)

            AddHandler Me.RCBSimpleForeColor.SelectedColorChanged, AddressOf OnSelectedColor
            AddHandler Me.RCBSimpleBackColor.SelectedColorChanged, AddressOf OnSelectedColor

            Me.RibbonGroupSnapshotColors.Items.Add(Me.RCBSimpleColors)
            Me.RibbonGroupSnapshotColors.Items.Add(Me.RTBSimpleColors)
            ' Created hidden like the icon group; only the Simple toggle makes it visible.
            Me.RibbonGroupSnapshotColors.Visible = False

        End If

        '================ SIMPLE VIEW

        If Me.RibbonGroupSnapshotView.Items.Count = 0 Then

            ' Runs only while the view group is still empty; it builds both the View toolbar and
            ' the Measure toolbar but puts neither into the group here, so the group stays empty
            ' until the check after the measure refill adds them.
            Me.RTBSimpleView = New C1.Win.C1Ribbon.RibbonToolBar()

            Me.RCBSimpleView = New C1.Win.C1Ribbon.RibbonComboBox()
            Me.RCBSimpleView.DropDownStyle = C1.Win.C1Ribbon.RibbonComboBoxStyle.DropDownList
            Me.RCBSimpleView.MaxDropDownItems = 15
            Me.RCBSimpleView.TextAreaWidth = 150

            oLabelM = New C1.Win.C1Ribbon.RibbonLabel("Show only")

            ' This combo reuses the SnapshotSimpleColors values as Tags, the same enum as the
            ' highlight combo, but its options are wired to OnSimpleView instead of
            ' OnSimpleSelection.
            oOptionM = New C1.Win.C1Ribbon.RibbonButton("Positive values")
            oOptionM.Tag = Win.OLAP.SnapshotSimpleColors.Positive
            Me.RCBSimpleView.Items.Add(oLabelM)
            Me.RCBSimpleView.Items.Add(oOptionM)
            Me.RCBSimpleView.SelectedItem = oOptionM

            oOptionM = New C1.Win.C1Ribbon.RibbonButton("Negative values")
            oOptionM.Tag = Win.OLAP.SnapshotSimpleColors.Negative
            Me.RCBSimpleView.Items.Add(oOptionM)

            oOptionM = New C1.Win.C1Ribbon.RibbonButton("No change")
            oOptionM.Tag = Win.OLAP.SnapshotSimpleColors.NoChange
            Me.RCBSimpleView.Items.Add(oOptionM)

            For Each oRibItemM In Me.RCBSimpleView.Items
                If oRibItemM.Tag IsNot Nothing Then
                    If oRibItemM.Tag.GetType Is GetType(Win.OLAP.SnapshotSimpleColors) Then
                        oOptionM = TryCast(oRibItemM, C1.Win.C1Ribbon.RibbonButton)
                        If oOptionM IsNot Nothing Then
                            AddHandler oOptionM.Click, AddressOf OnSimpleView
                        End If
                    End If
                End If
            Next

            ' RBSimpleDisplay is a plain button, not a toggle, and has its own
            ' OnRibbonSimpleDisplay handler.
            Me.RBSimpleDisplay = New C1.Win.C1Ribbon.RibbonButton()
            Me.RBSimpleDisplay.Text = My.Resources.SnapshotSimpleDisplay

            oLabelM = New C1.Win.C1Ribbon.RibbonLabel("View")
            Me.RTBSimpleView.Items.Add(oLabelM)
            Me.RTBSimpleView.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
            Me.RTBSimpleView.Items.Add(Me.RCBSimpleView)
            Me.RTBSimpleView.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
            Me.RTBSimpleView.Items.Add(Me.RBSimpleDisplay)

            AddHandler Me.RBSimpleDisplay.Click, AddressOf OnRibbonSimpleDisplay

            '================ MEASURES

            Me.RTBSimpleMeasures = New C1.Win.C1Ribbon.RibbonToolBar()

            ' RCBSimpleMeasures is created only here, so the refill below relies on this block
            ' having run on the first call; its items are filled after the block, on every call.
            Me.RCBSimpleMeasures = New C1.Win.C1Ribbon.RibbonComboBox()
            Me.RCBSimpleMeasures.DropDownStyle = C1.Win.C1Ribbon.RibbonComboBoxStyle.DropDownList
            Me.RCBSimpleMeasures.MaxDropDownItems = 15
            Me.RCBSimpleMeasures.TextAreaWidth = 150

            oLabelM = New C1.Win.C1Ribbon.RibbonLabel("Measure")
            Me.RTBSimpleMeasures.Items.Add(oLabelM)
            Me.RTBSimpleMeasures.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
            Me.RTBSimpleMeasures.Items.Add(Me.RCBSimpleMeasures)

        End If

        ' The previous selection is read before Clear; when nothing was selected TryCast yields
        ' Nothing, and the first measure then becomes the selection.
        oMenu = TryCast(Me.RCBSimpleMeasures.SelectedItem, C1.Win.C1Ribbon.RibbonButton)
        Me.RCBSimpleMeasures.Items.Clear()

        blnFound = False

        ' The measure list is refilled on every call from the current table, keeping the
        ' previous selection when a measure with the same caption exists. With no table or
        ' no data it stays empty.
        If Me.PivotTable IsNot Nothing AndAlso Me.PivotTable.Data IsNot Nothing Then

            oList = Me.PivotTable.Data.Measures

            If oList IsNot Nothing AndAlso oList.Count > 0 Then

                For Each oMeasure In oList

                    ' Each measure gets a button whose text is its caption and whose Tag is the
                    ' PivotMeasure object itself; the caption is the only key used to carry the
                    ' selection across refills.
                    oOptionM = New C1.Win.C1Ribbon.RibbonButton(oMeasure.Caption)
                    oOptionM.Tag = oMeasure
                    Me.RCBSimpleMeasures.Items.Add(oOptionM)

                    ' The first measure becomes the selection unless a later one matches
                    ' the previous selection.
                    If Not blnFound Then
                        blnFound = True
                        Me.RCBSimpleMeasures.SelectedItem = oOptionM
                    End If
                    ' Example: previous selection Sales, new measures Cost, Sales, Units; Cost is
                    ' selected on the first pass, Sales replaces it on the second, and Units
                    ' leaves it alone. With two measures of the same caption, the later one ends
                    ' up selected.
                    If oMenu IsNot Nothing AndAlso oMenu.Text = oMeasure.Caption Then
                        Me.RCBSimpleMeasures.SelectedItem = oOptionM
                    End If

                Next

            End If

        End If

        ' On the first call this still holds, because the view block above built its toolbars
        ' without adding them; the Measure toolbar goes in first so it sits before the View
        ' toolbar. On later calls the group already holds both toolbars and nothing is added.
        If Me.RibbonGroupSnapshotView.Items.Count = 0 Then

            Me.RibbonGroupSnapshotView.Items.Add(Me.RTBSimpleMeasures)
            Me.RibbonGroupSnapshotView.Items.Add(Me.RTBSimpleView)
            Me.RibbonGroupSnapshotView.Visible = False

        End If

        ' Every option group and toggle is reset before the settings are read, so a call with no
        ' table, or with a setter type not listed below, leaves the colour, view and icon groups
        ' hidden and no mode pressed; this also overrides the Visible values set while building.
        Me.RibbonGroupSnapshotColors.Visible = False
        Me.RibbonGroupSnapshotView.Visible = False
        Me.RibbonGroupSnapshotIcons.Visible = False

        Me.RTBSimple.Pressed = False
        Me.RTBNone.Pressed = False
        Me.RTBIcons.Pressed = False

        ' With no table there are no snapshot settings to read, so the method stops here with the
        ' menus built, the measure list empty and every mode toggle released.
        If Me.PivotTable Is Nothing Then
            mvarSnapshotChanged = False
            Exit Sub
        End If

        Select Case Me.PivotTable.SnapshotSettings.SetterType
            Case Win.OLAP.SnapShotSetterType.None
                Me.RTBNone.Pressed = True
            Case Win.OLAP.SnapShotSetterType.Simple
                Me.RTBSimple.Pressed = True
            Case Win.OLAP.SnapShotSetterType.Icons
                Me.RTBIcons.Pressed = True
        End Select

        ' Mapping: None shows no option group; Simple shows the highlight colours and the view
        ' group; Icons shows the icon sets and the view group. Only one toggle can be pressed at
        ' this point, so at most one of the two sections below runs.
        Me.RibbonGroupSnapshotColors.Visible = Me.RTBSimple.Pressed
        Me.RibbonGroupSnapshotIcons.Visible = Me.RTBIcons.Pressed
        Me.RibbonGroupSnapshotView.Visible = Me.RTBSimple.Pressed OrElse Me.RTBIcons.Pressed

        '================ Simple Colors

        If Me.RibbonGroupSnapshotColors.Visible Then

            ' The selected highlight category is read from the highlight combo; if that item is
            ' missing, untagged or tagged with another type, the method exits with the flag
            ' lowered and the icon section is skipped too, which it would be anyway because both
            ' cannot be visible at once.
            oMenu = CType(Me.RCBSimpleColors.SelectedItem, C1.Win.C1Ribbon.RibbonButton)

            If oMenu Is Nothing Then
                mvarSnapshotChanged = False
                Exit Sub
            End If

            If oMenu.Tag Is Nothing Then
                mvarSnapshotChanged = False
                Exit Sub
            End If

            If oMenu.Tag.GetType IsNot GetType(Win.OLAP.SnapshotSimpleColors) Then
                mvarSnapshotChanged = False
                Exit Sub
            End If

            enumSimpleView = CType(oMenu.Tag, Win.OLAP.SnapshotSimpleColors)

            ' Example: with Negative selected, the fore picker shows
            ' SnapshotSettings.NegativeForeColor and the back picker shows NegativeBackColor; only
            ' the pickers change here, and the settings are only read.
            Select Case enumSimpleView
                Case Win.OLAP.SnapshotSimpleColors.Positive
                    Me.RCBSimpleForeColor.Color = Me.PivotTable.SnapshotSettings.PositiveForeColor
                    Me.RCBSimpleBackColor.Color = Me.PivotTable.SnapshotSettings.PositiveBackColor
                Case Win.OLAP.SnapshotSimpleColors.Negative
                    Me.RCBSimpleForeColor.Color = Me.PivotTable.SnapshotSettings.NegativeForeColor
                    Me.RCBSimpleBackColor.Color = Me.PivotTable.SnapshotSettings.NegativeBackColor
                Case Win.OLAP.SnapshotSimpleColors.NoChange
                    Me.RCBSimpleForeColor.Color = Me.PivotTable.SnapshotSettings.NoChangeForeColor
                    Me.RCBSimpleBackColor.Color = Me.PivotTable.SnapshotSettings.NoChangeBackColor
            End Select

            ' PivotTable cannot be Nothing here because of the earlier exit; the icon section
            ' issues the same ApplySnapshot then Refresh pair.
            If Me.PivotTable IsNot Nothing Then
                Me.PivotTable.ApplySnapshot()
                Me.PivotTable.Refresh()
            End If

        End If

        '================ Simple Icons

        If Me.RibbonGroupSnapshotIcons.Visible Then

            ' The same three guards as in the highlight section, applied to the icon-set combo; a
            ' failed guard exits with the flag lowered, without touching the status images or the
            ' table.
            oButton = CType(Me.RCBSimpleIcons.SelectedItem, C1.Win.C1Ribbon.RibbonButton)

            If oButton Is Nothing Then
                mvarSnapshotChanged = False
                Exit Sub
            End If

            If oButton.Tag Is Nothing Then
                mvarSnapshotChanged = False
                Exit Sub
            End If

            If oButton.Tag.GetType IsNot GetType(Win.OLAP.SnapshotSimpleIcons) Then
                mvarSnapshotChanged = False
                Exit Sub
            End If

            enumSimpleIcon = CType(oButton.Tag, Win.OLAP.SnapshotSimpleIcons)

            ' Each set uses three consecutive ImageList16 slots, with the lowest index going to
            ' Up, the next to Down and the highest to Flat; for example, Face sets Up to 143, Down
            ' to 144 and Flat to 145. The nine sets together cover slots 122 to 148.
            Select Case enumSimpleIcon
                Case Win.OLAP.SnapshotSimpleIcons.Cylinder
                    Me.RTBIconDown.SmallImage = Me.ImageList16.Images(141)
                    Me.RTBIconFlat.SmallImage = Me.ImageList16.Images(142)
                    Me.RTBIconUp.SmallImage = Me.ImageList16.Images(140)
                Case Win.OLAP.SnapshotSimpleIcons.Face
                    Me.RTBIconDown.SmallImage = Me.ImageList16.Images(144)
                    Me.RTBIconFlat.SmallImage = Me.ImageList16.Images(145)
                    Me.RTBIconUp.SmallImage = Me.ImageList16.Images(143)
                Case Win.OLAP.SnapshotSimpleIcons.Gauge
                    Me.RTBIconDown.SmallImage = Me.ImageList16.Images(132)
                    Me.RTBIconFlat.SmallImage = Me.ImageList16.Images(133)
                    Me.RTBIconUp.SmallImage = Me.ImageList16.Images(131)
                Case Win.OLAP.SnapshotSimpleIcons.ReverseGauge
                    Me.RTBIconDown.SmallImage = Me.ImageList16.Images(135)
                    Me.RTBIconFlat.SmallImage = Me.ImageList16.Images(136)
                    Me.RTBIconUp.SmallImage = Me.ImageList16.Images(134)
                Case Win.OLAP.SnapshotSimpleIcons.RoadSign
                    Me.RTBIconDown.SmallImage = Me.ImageList16.Images(129)
                    Me.RTBIconFlat.SmallImage = Me.ImageList16.Images(130)
                    Me.RTBIconUp.SmallImage = Me.ImageList16.Images(128)
                Case Win.OLAP.SnapshotSimpleIcons.Shape
                    Me.RTBIconDown.SmallImage = Me.ImageList16.Images(123)
                    Me.RTBIconFlat.SmallImage = Me.ImageList16.Images(124)
                    Me.RTBIconUp.SmallImage = Me.ImageList16.Images(122)
                Case Win.OLAP.SnapshotSimpleIcons.Thermometer
                    Me.RTBIconDown.SmallImage = Me.ImageList16.Images(138)
                    Me.RTBIconFlat.SmallImage = Me.ImageList16.Images(139)
                    Me.RTBIconUp.SmallImage = Me.ImageList16.Images(137)
                Case Win.OLAP.SnapshotSimpleIcons.TrafficLight
                    Me.RTBIconDown.SmallImage = Me.ImageList16.Images(126)
                    Me.RTBIconFlat.SmallImage = Me.ImageList16.Images(127)
                    Me.RTBIconUp.SmallImage = Me.ImageList16.Images(125)
                Case Win.OLAP.SnapshotSimpleIcons.Variance
                    Me.RTBIconDown.SmallImage = Me.ImageList16.Images(147)
                    Me.RTBIconFlat.SmallImage = Me.ImageList16.Images(148)
                    Me.RTBIconUp.SmallImage = Me.ImageList16.Images(146)
            End Select

            ' The table is reapplied and refreshed after the switch even when the tag value
            ' matches none of the nine cases, in which case the status buttons keep their previous
            ' images.
            If Me.PivotTable IsNot Nothing Then
                Me.PivotTable.ApplySnapshot()
                Me.PivotTable.Refresh()
            End If

        End If

        ' Normal exit: the flag is lowered here just as on each early exit.
        mvarSnapshotChanged = False

    End Sub

#End Region

#End Region

End Class
