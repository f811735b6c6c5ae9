Imports C1.Win.C1Ribbon
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels

    ''' <summary>
    ''' Builds the distribution tab's selected measure group once: the measure split button (it
    ''' picks the measure whose distribution the tab sets), Select All, UnCheck All, Run and the
    ''' explorer with its Ranges and Range Data items. Every call clears the chosen measure and sets
    ''' the buttons by it, so there is nothing to run yet whatever MyRunDistrbution says.
    ''' </summary>
    Friend Sub PrepareDistibutionMenus(ByVal MyRunDistrbution As Boolean)
        If Me.RGDistributionSelectedMeasure.Items.Count = 0 Then
            Me.RSBDistributionSelected = New RibbonSplitButton With {.Name = "RBDistributionSelected"}
            Me.RBDistributionCheckAll = New RibbonButton("Select All") With {.Name = "RBDistributionCheckAll"}
            Me.RBDistributionUnCheckAll = New RibbonButton("UnCheck All") With {.Name = "RBDistributionUnCheckAll"}
            Me.RBDistributionRun = New RibbonButton("Run") With {.Name = "RBDistributionRun"}
            Me.RBDistributionExplorer.Text = "Distribution Explorer"
            Me.RBDistributionShowRanges = New RibbonButton("Ranges") With {.Name = "RBDistributionShowRanges"}
            Me.RBDistributionShowRangeData = New RibbonButton("Range Data") With {.Name = "RBDistributionShowRangeData"}
            Me.RGDistributionSelectedMeasure.Items.AddRange(New RibbonItem() {Me.RSBDistributionSelected, New RibbonSeparator(), Me.RBDistributionCheckAll, Me.RBDistributionUnCheckAll, New RibbonSeparator(), Me.RBDistributionRun, New RibbonSeparator(), Me.RBDistributionExplorer})
            Me.RBDistributionExplorer.Items.Add(Me.RBDistributionShowRanges)
            Me.RBDistributionExplorer.Items.Add(Me.RBDistributionShowRangeData)
            AddHandler Me.RSBDistributionSelected.Click, AddressOf Me.OnDistributionSelectedMeasure
            AddHandler Me.RGDistributionSelectedMeasure.DialogLauncherClick, AddressOf Me.OnDistributionExplorer
            For Each MyItem As RibbonItem In New RibbonItem() {Me.RBDistributionExplorer, Me.RBDistributionShowRanges, Me.RBDistributionShowRangeData, Me.RBDistributionCheckAll, Me.RBDistributionUnCheckAll}
                AddHandler MyItem.Click, AddressOf Me.OnDistributionExplorer
            Next
            AddHandler Me.RBDistributionRun.Click, AddressOf Me.OnDistributionRun
        End If
        Me.RSBDistributionSelected.Tag = Nothing
        Me.RSBDistributionSelected.Text = "(none)"
        Me.SetDistributionButtons()
    End Sub

    ''' <summary>
    ''' The explorer items of the selected measure group show the distribution explorer: the group
    ''' and the explorer's items open its Ranges page (Range Data its second page) with the ranges
    ''' of the chosen distribution; Select All and UnCheck All then check or clear every range there.
    ''' </summary>
    Private Sub OnDistributionExplorer(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then Exit Sub
        Me.OnRBDistributionExplorer(Nothing, System.EventArgs.Empty)
        Me.DistributionExplorer.TabMain.SelectedPageIndex = If(MySender Is Me.RBDistributionShowRangeData, 1, 0)
        Me.DistributionExplorer.LoadRanges()
        If MySender Is Me.RBDistributionCheckAll Then Me.DistributionExplorer.OnRBCheckAll()
        If MySender Is Me.RBDistributionUnCheckAll Then Me.DistributionExplorer.OnRBUncheckAll()
        Me.DistributionExplorer.Refresh()
    End Sub

    ''' <summary>
    ''' Builds the Low Area group once: the low segment count toggles (5 to 25, 5 pressed) and the
    ''' low area end colour picker, each on its handler.
    ''' </summary>
    Private Sub PrepareLowAreaMenus()
        If RGLowArea.Items.Count > 0 Then Exit Sub
        RTBLowAreaSegments_5 = New RibbonToggleButton("5") With {.Name = "RTBLowAreaSegments_5", .Pressed = True}
        RTBLowAreaSegments_10 = New RibbonToggleButton("10") With {.Name = "RTBLowAreaSegments_10"}
        RTBLowAreaSegments_15 = New RibbonToggleButton("15") With {.Name = "RTBLowAreaSegments_15"}
        RTBLowAreaSegments_20 = New RibbonToggleButton("20") With {.Name = "RTBLowAreaSegments_20"}
        RTBLowAreaSegments_25 = New RibbonToggleButton("25") With {.Name = "RTBLowAreaSegments_25"}
        RLLowAreaSegments = New RibbonLabel("Segments") With {.Name = "RLLowAreaSegments", .SmallImage = My.Resources.LowAreaSegments}
        RTGLowAreaSegments = New RibbonToggleGroup With {.Name = "RTGLowAreaSegments"}
        RTLowAreaSegments = New RibbonToolBar With {.Name = "RTLowAreaSegments"}
        RLLowAreaEndColor = New RibbonLabel("End Color") With {.Name = "RLLowAreaEndColor", .SmallImage = My.Resources.LowAreaEndColor}
        RCPLowAreaColor = New RibbonColorPicker With {.Name = "RCPLowAreaColor", .Text = "Low Area Color", .SmallImage = My.Resources.ColorPicker}
        RTLowAreaColor = New RibbonToolBar With {.Name = "RTLowAreaColor"}
        For Each MyButton As RibbonToggleButton In New RibbonToggleButton() {RTBLowAreaSegments_5, RTBLowAreaSegments_10, RTBLowAreaSegments_15, RTBLowAreaSegments_20, RTBLowAreaSegments_25}
            RTGLowAreaSegments.Items.Add(MyButton)
            AddHandler MyButton.Click, AddressOf OnLowAreaSegments
        Next
        RTLowAreaSegments.Items.AddRange(New RibbonItem() {RLLowAreaSegments, New RibbonSeparator(), RTGLowAreaSegments})
        RTLowAreaColor.Items.AddRange(New RibbonItem() {RLLowAreaEndColor, New RibbonSeparator(), RCPLowAreaColor})
        RGLowArea.Items.Add(RTLowAreaSegments)
        RGLowArea.Items.Add(RTLowAreaColor)
        AddHandler RCPLowAreaColor.SelectedColorChanged, AddressOf OnLowAreaColorChanged
    End Sub

    ''' <summary>
    ''' Builds the High Area group once: the high segment count toggles (5 to 25, 5 pressed) and
    ''' the high area end colour picker, each on its handler.
    ''' </summary>
    Private Sub PrepareHighAreaMenus()
        If RGHighArea.Items.Count > 0 Then Exit Sub
        RTBHighAreaSegments_5 = New RibbonToggleButton("5") With {.Name = "RTBHighAreaSegments_5", .Pressed = True}
        RTBHighAreaSegments_10 = New RibbonToggleButton("10") With {.Name = "RTBHighAreaSegments_10"}
        RTBHighAreaSegments_15 = New RibbonToggleButton("15") With {.Name = "RTBHighAreaSegments_15"}
        RTBHighAreaSegments_20 = New RibbonToggleButton("20") With {.Name = "RTBHighAreaSegments_20"}
        RTBHighAreaSegments_25 = New RibbonToggleButton("25") With {.Name = "RTBHighAreaSegments_25"}
        RLHighAreaSegments = New RibbonLabel("Segments") With {.Name = "RLHighAreaSegments"}
        RTGHighAreaSegments = New RibbonToggleGroup With {.Name = "RTGHighAreaSegments"}
        RTHighAreaSegments = New RibbonToolBar With {.Name = "RTHighAreaSegments"}
        RLHighAreaEndColor = New RibbonLabel("End Color") With {.Name = "RLHighAreaEndColor"}
        RCPHighAreaColor = New RibbonColorPicker With {.Name = "RCPHighAreaColor", .Text = "High Area Color", .SmallImage = My.Resources.ColorPicker}
        RTHighAreaColor = New RibbonToolBar With {.Name = "RTHighAreaColor"}
        For Each MyButton As RibbonToggleButton In New RibbonToggleButton() {RTBHighAreaSegments_5, RTBHighAreaSegments_10, RTBHighAreaSegments_15, RTBHighAreaSegments_20, RTBHighAreaSegments_25}
            RTGHighAreaSegments.Items.Add(MyButton)
            AddHandler MyButton.Click, AddressOf OnHighAreaSegments
        Next
        RTHighAreaSegments.Items.AddRange(New RibbonItem() {RLHighAreaSegments, New RibbonSeparator(), RTGHighAreaSegments})
        RTHighAreaColor.Items.AddRange(New RibbonItem() {RLHighAreaEndColor, New RibbonSeparator(), RCPHighAreaColor})
        RGHighArea.Items.Add(RTHighAreaSegments)
        RGHighArea.Items.Add(RTHighAreaColor)
        AddHandler RCPHighAreaColor.SelectedColorChanged, AddressOf OnHighAreaColorChanged
    End Sub

    ''' <summary>
    ''' A measure's Edit item (in the selected measure's list): that measure is chosen again and the
    ''' ribbon shows its distribution's settings.
    ''' </summary>
    Private Sub OnEditDistribution(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyButton As RibbonButton = TryCast(MySender, RibbonButton)
        If MyButton Is Nothing OrElse Not TypeOf MyButton.Tag Is PivotMeasure Then Exit Sub
        Dim MyPivotMeasure As PivotMeasure = CType(MyButton.Tag, PivotMeasure)
        RSBDistributionSelected.Tag = MyPivotMeasure
        RSBDistributionSelected.Text = If(Len(MyPivotMeasure.Caption) > 20, MyPivotMeasure.Caption.Substring(0, 20) & "...", MyPivotMeasure.Caption)
        Me.SetDistributionAnalysis(MyPivotMeasure.DistributionAnalysis, False)
        Me.SetDistributionButtons()
    End Sub

    ''' <summary>
    ''' A measure's Remove item: the pivot table's cells lose its distribution's colours, its entry
    ''' leaves the selected measure's list and, when it was the chosen measure, none is chosen. Each
    ''' pick makes a new copy of the measure and the list keeps the entry of the first, so the chosen
    ''' measure is matched by its UniqueName and its own distribution's colours go too.
    ''' </summary>
    Private Sub OnRemoveDistribution(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyButton As RibbonButton = TryCast(MySender, RibbonButton)
        If MyButton Is Nothing OrElse Not TypeOf MyButton.Tag Is PivotMeasure Then Exit Sub
        Dim MyPivotMeasure As PivotMeasure = CType(MyButton.Tag, PivotMeasure)
        If Me.PivotTable IsNot Nothing Then Me.PivotTable.DoThisOperation(PivotTableOperations.Distribution_Remove, MyPivotMeasure)
        For Each MyItem As RibbonItem In RSBDistributionSelected.Items.Cast(Of RibbonItem)().Where(Function(i) i.Tag Is MyPivotMeasure).ToList()
            RSBDistributionSelected.Items.Remove(MyItem)
        Next
        Dim MyChosen As PivotMeasure = TryCast(RSBDistributionSelected.Tag, PivotMeasure)
        If MyChosen IsNot Nothing AndAlso MyChosen.Measure.UniqueName = MyPivotMeasure.Measure.UniqueName Then
            If Me.PivotTable IsNot Nothing AndAlso MyChosen IsNot MyPivotMeasure Then Me.PivotTable.DoThisOperation(PivotTableOperations.Distribution_Remove, MyChosen)
            RSBDistributionSelected.Tag = Nothing
            RSBDistributionSelected.Text = "(none)"
        End If
        Me.SetDistributionButtons()
    End Sub

    ''' <summary>
    ''' After the chosen distribution's ranges are rebuilt, the distribution explorer (once opened)
    ''' shows the new ranges.
    ''' </summary>
    Private Sub DistributionAnalysisChanged(ByVal MySender As Object, ByVal e As System.EventArgs)
        If mvarDistributionExplorer IsNot Nothing Then mvarDistributionExplorer.LoadRanges()
    End Sub

End Class
