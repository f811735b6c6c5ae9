Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP

' PowerPanels: plain handlers of the Conditional Analysis tab's Format, data bar and icon set menus (PrepareConditionalMenus,
' PowerPanels.2.vb); the first commit's (PowerPanels.4.vb, .5.Other.vb) rest on another design (RBNumericFormat,
' PivotTableSelection, the measure's ConditionalFormatDataBar and IconSets). Each acts on the measure of the selected cell.
Partial Public Class PowerPanels

    ''' <summary>The measure of the current pivot table's selected data cell; Nothing when none is selected.</summary>
    Private Function SelectedConditionalMeasure() As PivotMeasure
        If Me.PivotTable Is Nothing Then Return Nothing
        Return TryCast(Me.PivotTable.SelectedObject, PivotMeasure)
    End Function

    ''' <summary>
    ''' A format button shows the selected measure's cells in its format (its caption: "#,#.00", "Currency"...); the More
    ''' button ("...") asks the pivot for the measure's format dialog.
    ''' </summary>
    Private Sub OnSelectedFormat(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyMeasure As PivotMeasure = Me.SelectedConditionalMeasure()
        Dim MyButton As C1.Win.C1Ribbon.RibbonButton = TryCast(MySender, C1.Win.C1Ribbon.RibbonButton)
        If MyMeasure Is Nothing OrElse MyButton Is Nothing OrElse String.IsNullOrEmpty(MyButton.Text) Then Exit Sub
        If MyButton IsNot Me.RBFormatMore Then MyMeasure.FormatString = MyButton.Text
        Me.PivotTable.DoThisOperation(If(MyButton Is Me.RBFormatMore, PivotTableOperations.FormatMore, PivotTableOperations.Format), MyMeasure)
        Me.RBFormatRemove.Enabled = Not String.IsNullOrEmpty(MyMeasure.FormatString)
    End Sub

    ''' <summary>Remove shows the selected measure's cells as the cube formats them again.</summary>
    Private Sub OnRemoveFormat(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyMeasure As PivotMeasure = Me.SelectedConditionalMeasure()
        If MyMeasure Is Nothing Then Exit Sub
        MyMeasure.FormatString = String.Empty
        Me.PivotTable.DoThisOperation(PivotTableOperations.FormatRemove, MyMeasure)
        Me.RBFormatRemove.Enabled = False
    End Sub

    ''' <summary>
    ''' None, Series and Sets draw the selected measure's data bars as its cells' share of the greatest value of their
    ''' column or of the whole set, or none; the pressed toggle and the pickers show the measure's bar.
    ''' </summary>
    Private Sub OnSelectedDataBars(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyMeasure As PivotMeasure = Me.SelectedConditionalMeasure()
        If MyMeasure Is Nothing Then Exit Sub
        Me.PivotTable.DoThisOperation(If(MySender Is Me.RBDataBarsSet, PivotTableOperations.DataBars_Set, If(MySender Is Me.RBDataBarsSeries, PivotTableOperations.DataBars_Series, PivotTableOperations.DataBars_None)), MyMeasure)
        mvarFirstPass = True
        Me.RBDataBarsNone.Pressed = MyMeasure.PivotDataBar.Type = IconSetAppliesEnum.ISA_None
        Me.RBDataBarsSeries.Pressed = MyMeasure.PivotDataBar.Type = IconSetAppliesEnum.ISA_Series
        Me.RBDataBarsSet.Pressed = MyMeasure.PivotDataBar.Type = IconSetAppliesEnum.ISA_Set
        Me.RCBDataBarsFillColor.Color = MyMeasure.PivotDataBar.Color
        Me.RCBDataBarsLineColor.Color = MyMeasure.PivotDataBar.BorderColor
        mvarFirstPass = False
    End Sub

    ''' <summary>The fill and line colour pickers colour the selected measure's data bars.</summary>
    Private Sub OnRBDataBarColorChanged(ByVal MySender As Object, ByVal e As EventArgs)
        If mvarFirstPass Then Exit Sub
        Dim MyMeasure As PivotMeasure = Me.SelectedConditionalMeasure()
        If MyMeasure Is Nothing Then Exit Sub
        If MySender Is Me.RCBDataBarsFillColor Then MyMeasure.PivotDataBar.Color = Me.RCBDataBarsFillColor.Color
        If MySender Is Me.RCBDataBarsLineColor Then MyMeasure.PivotDataBar.BorderColor = Me.RCBDataBarsLineColor.Color
        Me.PivotTable.Invalidate()
    End Sub

    ''' <summary>
    ''' The Conditional Measure split button lists each measure of the table with exceptions, an Edit (its exceptions in the
    ''' Exceptions menus) and a Remove (all of them) under it, and Exceptions Edit, Remove and View list the selected cell's
    ''' measure's exceptions; PowerPanels.vb's InitialiseConditionalMenus(PivotTable), left out, hides the Format group's
    ''' Remove and reads members no part holds (InitialiseFormatMenus, IsImageMeasure, IsRankMeasure).
    ''' </summary>
    Private Sub InitialiseExceptionMenus()
        Me.RSBConditionalMeasure.Items.Clear()
        Me.RSBConditionalMeasure.Text = "(none)"
        If Me.PivotTable IsNot Nothing AndAlso Me.PivotTable.PivotMeasures IsNot Nothing Then
            For Each MyMeasure As PivotMeasure In Me.PivotTable.PivotMeasures
                If Not MyMeasure.IsExceptionDefined Then Continue For
                Me.RSBConditionalMeasure.Text = If(Len(MyMeasure.Caption) > 20, MyMeasure.Caption.Substring(0, 20) & "...", MyMeasure.Caption)
                If Me.RSBConditionalMeasure.Items.Count = 0 Then Me.RSBConditionalMeasure.Items.Add(New C1.Win.C1Ribbon.RibbonLabel("Remove/Edit"))
                Dim MyMenu As New C1.Win.C1Ribbon.RibbonMenu() With {.Text = MyMeasure.Caption}
                MyMenu.Items.Add(Me.NewExceptionButton("Edit", MyMeasure, AddressOf OnEditException))
                MyMenu.Items.Add(Me.NewExceptionButton("Remove", MyMeasure, AddressOf OnRemoveException))
                Me.RSBConditionalMeasure.Items.Add(MyMenu)
            Next
        End If
        Me.InitialiseConditionalMenus(Me.SelectedConditionalMeasure())
    End Sub

    ''' <summary>
    ''' Exceptions Edit, Remove and View list the measure's exceptions, a button each tagged with it (PowerPanels.4.vb's, left
    ''' out, also sets format, data bar and icon set items of another design); each menu is enabled while it lists any.
    ''' </summary>
    Private Sub InitialiseConditionalMenus(ByVal MyPivotMeasure As PivotMeasure)
        For Each MyMenu As C1.Win.C1Ribbon.RibbonMenu In {Me.RMExceptionsEdit, Me.RMExceptionsRemove, Me.RMExceptionsView}
            MyMenu.Items.Clear()
            If MyPivotMeasure IsNot Nothing AndAlso MyPivotMeasure.PivotExceptions IsNot Nothing Then
                For Each MyException As PivotException In MyPivotMeasure.PivotExceptions
                    MyMenu.Items.Add(Me.NewExceptionButton(MyException.Name, MyException, If(MyMenu Is Me.RMExceptionsEdit, New EventHandler(AddressOf OnEditException), If(MyMenu Is Me.RMExceptionsRemove, New EventHandler(AddressOf OnRemoveException), New EventHandler(AddressOf OnViewException)))))
                Next
            End If
            MyMenu.Enabled = MyMenu.Items.Count > 0
        Next
    End Sub

    ''' <summary>An exception menu's button: its handler finds the exception or measure it acts on through Tag.</summary>
    Private Function NewExceptionButton(ByVal MyText As String, ByVal MyTag As Object, ByVal MyHandler As EventHandler) As C1.Win.C1Ribbon.RibbonButton
        Dim MyButton As New C1.Win.C1Ribbon.RibbonButton(MyText)
        MyButton.Tag = MyTag
        AddHandler MyButton.Click, MyHandler
        Return MyButton
    End Function

    ''' <summary>
    ''' None, Series and Set give the selected measure's cells the icon of their value's band in their column or in the
    ''' whole set, or none; View opens the measure's icon set rules (DialogIconSetRules), as PowerWindow's did.
    ''' </summary>
    Private Sub OnSelectedIconSets(ByVal MySender As Object, ByVal e As EventArgs)
        If MySender Is Me.RBIconSetsView Then
            Me.OnIconSetsClick(MySender, e)
            Exit Sub
        End If
        Dim MyMeasure As PivotMeasure = Me.SelectedConditionalMeasure()
        If MyMeasure Is Nothing Then Exit Sub
        Me.PivotTable.DoThisOperation(If(MySender Is Me.RBIconSetsSet, PivotTableOperations.IconSets_Set, If(MySender Is Me.RBIconSetsSeries, PivotTableOperations.IconSets_Series, PivotTableOperations.IconSets_None)), MyMeasure)
        Me.RBIconSetsNone.Pressed = MySender Is Me.RBIconSetsNone
        Me.RBIconSetsSeries.Pressed = MySender Is Me.RBIconSetsSeries
        Me.RBIconSetsSet.Pressed = MySender Is Me.RBIconSetsSet
    End Sub

    ''' <summary>The conditional explorer's Highlighting page lists the cells of the selected measure's last exception.</summary>
    Private Sub ShowConditionalExceptions()
        Dim MyMeasure As PivotMeasure = Me.SelectedConditionalMeasure()
        If MyMeasure Is Nothing OrElse MyMeasure.PivotExceptions Is Nothing OrElse MyMeasure.PivotExceptions.Count = 0 Then Exit Sub
        Me.ConditionalExplorer.ExceptionSource.Initialise(Me.PivotTable, MyMeasure.PivotExceptions(MyMeasure.PivotExceptions.Count - 1))
    End Sub

End Class
