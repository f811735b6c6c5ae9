' Lazily fills the ribbon's Axis Title drop-down menu on this form with entries for the primary
' horizontal and vertical axes. The build method calls InitialiseGraphMenus first and then returns
' early if the menu already holds items, so the items are created only once. On the first build it
' creates the label, toggle and button items, stores each in a form field and adds them in display
' order. It then sets their names and captions.
Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Private Sub CreateAxisTitleMenus()
        InitialiseGraphMenus()
        ' A non-empty item list means an earlier call built the menu, and building again would add
        ' all ten entries a second time.
        If RMGraphAxisTitle.Items.Count > 0 Then
            Return
        End If

        ' The new items are kept in form fields, so other code reading these fields gets the same
        ' instances the menu shows.
        RLAxisTitleX = New C1.Win.C1Ribbon.RibbonLabel
        RTBAxisTitleXNone = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBAxisTitleXBelowAxis = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBAxisTitleXMore = New C1.Win.C1Ribbon.RibbonButton
        RLAxisTitleY = New C1.Win.C1Ribbon.RibbonLabel
        RTBAxisTitleYNone = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBAxisTitleYRotated = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBAxisTitleYVertical = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBAxisTitleYHorizontal = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBAxisTitleYMore = New C1.Win.C1Ribbon.RibbonButton

        ' The add order is the display order: the X label with its three entries, then the Y label
        ' with its five entries.
        RMGraphAxisTitle.Items.Add(RLAxisTitleX)
        RMGraphAxisTitle.Items.Add(RTBAxisTitleXNone)
        RMGraphAxisTitle.Items.Add(RTBAxisTitleXBelowAxis)
        RMGraphAxisTitle.Items.Add(RTBAxisTitleXMore)
        RMGraphAxisTitle.Items.Add(RLAxisTitleY)
        RMGraphAxisTitle.Items.Add(RTBAxisTitleYNone)
        RMGraphAxisTitle.Items.Add(RTBAxisTitleYRotated)
        RMGraphAxisTitle.Items.Add(RTBAxisTitleYVertical)
        RMGraphAxisTitle.Items.Add(RTBAxisTitleYHorizontal)
        RMGraphAxisTitle.Items.Add(RTBAxisTitleYMore)

        ' The menu's own name and caption are set inside the guarded section, so they are assigned
        ' only on the first build.
        RMGraphAxisTitle.Name = "RMGraphAxisTitle"
        RMGraphAxisTitle.Text = "Axis Title"

        RLAxisTitleX.Name = "RLAxisTitleX"
        RLAxisTitleX.Text = "Primary Horizontal Axis"
        RTBAxisTitleXNone.ToolTip = "Do not display an Axis Title"
        RTBAxisTitleXNone.Name = "RTBAxisTitleXNone"
        RTBAxisTitleXNone.Text = "None"
        RTBAxisTitleXBelowAxis.Name = "RTBAxisTitleXBelowAxis"
        RTBAxisTitleXBelowAxis.Text = "Title Below Axis"
        ' Both More... entries are plain buttons rather than toggle buttons, unlike the other axis
        ' choices.
        RTBAxisTitleXMore.Name = "RTBAxisTitleXMore"
        RTBAxisTitleXMore.Text = "More..."

        RLAxisTitleY.Name = "RLAxisTitleY"
        RLAxisTitleY.Text = "Primary Vertical Axis"
        RTBAxisTitleYNone.Name = "RTBAxisTitleYNone"
        RTBAxisTitleYNone.Text = "None"
        RTBAxisTitleYRotated.Name = "RTBAxisTitleYRotated"
        RTBAxisTitleYRotated.Text = "Rotated Title"
        RTBAxisTitleYVertical.Name = "RTBAxisTitleYVertical"
        RTBAxisTitleYVertical.Text = "Vertical Title"
        RTBAxisTitleYHorizontal.Name = "RTBAxisTitleYHorizontal"
        RTBAxisTitleYHorizontal.Text = "Horizontal Title"
        ' Captions such as None and More... appear under both axes, and the Name values are what
        ' keep these items distinct.
        RTBAxisTitleYMore.Name = "RTBAxisTitleYMore"
        RTBAxisTitleYMore.Text = "More..."
    End Sub
End Class
