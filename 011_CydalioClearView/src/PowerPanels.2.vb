Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents

#Region "Ribbon"
    Private Sub PrepareConditionalMenus()
        ' Once RSBExceptionsAnalysis holds any item, the menus are taken as built and the whole method is
        ' skipped. Running it again would add every entry a second time and attach each handler
        ' again, so one click would fire its action twice. Anything else that adds items to
        ' RSBExceptionsAnalysis before this runs would stop all four menus from being built.
        If Me.RSBExceptionsAnalysis.Items.Count > 0 Then
            Exit Sub
        End If

        'RBCC
        Me.RLExceptionTop = New C1.Win.C1Ribbon.RibbonLabel
        Me.RBExceptionTop10Items = New C1.Win.C1Ribbon.RibbonButton
        Me.RBExceptionTop25Items = New C1.Win.C1Ribbon.RibbonButton
        Me.RBExceptionTop10Percent = New C1.Win.C1Ribbon.RibbonButton
        Me.RBExceptionTop25Percent = New C1.Win.C1Ribbon.RibbonButton
        Me.RLExceptionBottom = New C1.Win.C1Ribbon.RibbonLabel
        Me.RBExceptionBottom10Items = New C1.Win.C1Ribbon.RibbonButton
        Me.RBExceptionBottom25Items = New C1.Win.C1Ribbon.RibbonButton
        Me.RBExceptionBottom10Percent = New C1.Win.C1Ribbon.RibbonButton
        Me.RBExceptionBottom25Percent = New C1.Win.C1Ribbon.RibbonButton
        Me.RLExceptionAverage = New C1.Win.C1Ribbon.RibbonLabel
        Me.RBExceptionAverageAbove = New C1.Win.C1Ribbon.RibbonButton
        Me.RBExceptionAverageBelow = New C1.Win.C1Ribbon.RibbonButton

        ' The order of the adds is the order shown in the drop-down. Each label heads the buttons
        ' that follow it, so a new entry belongs after its own label.
        Me.RSBExceptionsAnalysis.Items.Add(Me.RLExceptionTop)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RBExceptionTop10Items)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RBExceptionTop25Items)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RBExceptionTop10Percent)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RBExceptionTop25Percent)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RLExceptionBottom)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RBExceptionBottom10Items)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RBExceptionBottom25Items)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RBExceptionBottom10Percent)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RBExceptionBottom25Percent)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RLExceptionAverage)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RBExceptionAverageAbove)
        Me.RSBExceptionsAnalysis.Items.Add(Me.RBExceptionAverageBelow)

        ' Each Name repeats its field name; keep the two in step when renaming.
        Me.RLExceptionTop.Name = "RLExceptionTop"
        Me.RLExceptionTop.Text = ""
        Me.RBExceptionTop10Items.Name = "RBExceptionTop10Items"
        Me.RBExceptionTop10Items.Text = "10 " & ""
        Me.RBExceptionTop25Items.Name = "RBExceptionTop25Items"
        Me.RBExceptionTop25Items.Text = "25 " & ""
        Me.RBExceptionTop10Percent.Name = "RBExceptionTop10Percent"
        Me.RBExceptionTop10Percent.Text = "10 %"
        Me.RBExceptionTop25Percent.Name = "RBExceptionTop25Percent"
        Me.RBExceptionTop25Percent.Text = "25 %"

        Me.RLExceptionBottom.Name = "RLExceptionBottom"
        Me.RLExceptionBottom.Text = ""
        Me.RBExceptionBottom10Items.Name = "RBExceptionBottom10Items"
        Me.RBExceptionBottom10Items.Text = "10 " & ""
        Me.RBExceptionBottom25Items.Name = "RBExceptionBottom25Items"
        Me.RBExceptionBottom25Items.Text = "25 " & ""
        Me.RBExceptionBottom10Percent.Name = "RBExceptionBottom10Percent"
        Me.RBExceptionBottom10Percent.Text = "10 %"
        Me.RBExceptionBottom25Percent.Name = "RBExceptionBottom25Percent"
        Me.RBExceptionBottom25Percent.Text = "25 %"

        Me.RLExceptionAverage.Name = "RLExceptionAverage"
        Me.RLExceptionAverage.Text = "Average"
        Me.RBExceptionAverageAbove.Name = "RBExceptionAverageAbove"
        Me.RBExceptionAverageAbove.Text = "Above Average"
        Me.RBExceptionAverageBelow.Name = "RBExceptionAverageBelow"
        Me.RBExceptionAverageBelow.Text = "Below Average"

        ' The split button leads to the general OnCreateException. The
        ' fixed top, bottom and average entries below share OnCreateExceptionDirect instead.
        AddHandler Me.RSBExceptionsAnalysis.Click, AddressOf Me.OnCreateException
        ' The same handler serves ten buttons, so any change to their Name or Text values should
        ' be checked against OnCreateExceptionDirect.
        AddHandler Me.RBExceptionTop10Items.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler Me.RBExceptionTop25Items.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler Me.RBExceptionTop10Percent.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler Me.RBExceptionTop25Percent.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler Me.RBExceptionBottom10Items.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler Me.RBExceptionBottom25Items.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler Me.RBExceptionBottom10Percent.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler Me.RBExceptionBottom25Percent.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler Me.RBExceptionAverageAbove.Click, AddressOf Me.OnCreateExceptionDirect
        AddHandler Me.RBExceptionAverageBelow.Click, AddressOf Me.OnCreateExceptionDirect
    End Sub
#End Region

End Class
