' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports C1.Win.C1Ribbon

Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP

Partial Public Class PivotTableWindow
    Inherits C1RibbonForm

    'RIBBON_BUTTON_EXCEPTION

    Private Sub OnCreateException(ByVal MySender As System.Object _
                                 , ByVal e As System.EventArgs)

        ' The three guards require that the RBMeasure tag holds a PivotMeasure and that a pivot
        ' table is loaded. If any check fails, the click does nothing.
        If Me.RBMeasure.Tag Is Nothing Then
            Exit Sub
        End If

        ' GetType IsNot compares exact runtime types, so a tag whose type derives from
        ' PivotMeasure is rejected here as well.
        If Me.RBMeasure.Tag.GetType IsNot GetType(Cydalio.Olap.Data.PivotMeasure) Then
            Exit Sub
        End If

        If Me.PivotTable Is Nothing Then
            Exit Sub
        End If

        ' The operation gets the CloneObject result of the tag rather than the tag object itself.
        ' The measure still bound to the button is therefore not the object passed on.
        ExecutePivotTableOperation(Me.PivotTable _
                           , PivotTableOperations.CreateException _
                           , CloneObject(Me.RBMeasure.Tag))

    End Sub

    ''' <summary>
    ''' Builds a preset highlighting rule for the measure held in RBMeasure.Tag. The preset is
    ''' chosen by which ribbon button raised the event, and the rule is then sent to the pivot table
    ''' as a CreateException operation.
    ''' </summary>
    Private Sub OnCreateExceptionDirect(ByVal MySender As System.Object _
                             , ByVal e As System.EventArgs)

        Dim objPivotException As PivotException

        If MySender Is Nothing Then
            Exit Sub
        End If

        If Me.PivotTable Is Nothing Then
            Exit Sub
        End If

        If Me.RBMeasure.Tag Is Nothing Then
            Exit Sub
        End If

        If Me.RBMeasure.Tag.GetType IsNot GetType(Cydalio.Olap.Data.PivotMeasure) Then
            Exit Sub
        End If

        ' The exception is keyed by the measure's ID and takes its caption. Matching cells use the
        ' table font in red; the complement uses the same font in black, and both backgrounds are
        ' left empty.
        objPivotException = New PivotException(CType(Me.RBMeasure.Tag, Cydalio.Olap.Data.PivotMeasure).ID)
        objPivotException.Caption = CType(Me.RBMeasure.Tag, Cydalio.Olap.Data.PivotMeasure).Caption
        objPivotException.ODisplayCurrency = False
        ' Connector starts as None and acts as a marker. It stays None only if the sender is not
        ' one of the ten preset buttons below.
        objPivotException.Connector = PivotExceptionConnector.None
        objPivotException.Font = Me.PivotTable.Font
        objPivotException.ForeColor = Color.Red
        objPivotException.BackColor = Color.Empty
        objPivotException.ComplementFont = Me.PivotTable.Font
        objPivotException.ComplementForeColor = Color.Black
        objPivotException.ComplementBackColor = Color.Empty

        ' Select Case True runs the first Case whose expression is True, and each test compares
        ' object references. For example, a click on RBExceptionTop25Percent yields TopPercent
        ' with Value 25, and RBExceptionBottom10Items yields BottomItems with Value 10. Both
        ' average buttons set Value to 0.
        Select Case True
            Case MySender Is Me.RBExceptionTop10Items
                objPivotException.Connector = PivotExceptionConnector.TopItems
                objPivotException.Value = 10
            Case MySender Is Me.RBExceptionTop25Items
                objPivotException.Connector = PivotExceptionConnector.TopItems
                objPivotException.Value = 25
            Case MySender Is Me.RBExceptionTop10Percent
                objPivotException.Connector = PivotExceptionConnector.TopPercent
                objPivotException.Value = 10
            Case MySender Is Me.RBExceptionTop25Percent
                objPivotException.Connector = PivotExceptionConnector.TopPercent
                objPivotException.Value = 25
            Case MySender Is Me.RBExceptionBottom10Items
                objPivotException.Connector = PivotExceptionConnector.BottomItems
                objPivotException.Value = 10
            Case MySender Is Me.RBExceptionBottom25Items
                objPivotException.Connector = PivotExceptionConnector.BottomItems
                objPivotException.Value = 25
            Case MySender Is Me.RBExceptionBottom10Percent
                objPivotException.Connector = PivotExceptionConnector.BottomPercent
                objPivotException.Value = 10
            Case MySender Is Me.RBExceptionBottom25Percent
                objPivotException.Connector = PivotExceptionConnector.BottomPercent
                objPivotException.Value = 25
            Case MySender Is Me.RBExceptionAverageAbove
                objPivotException.Connector = PivotExceptionConnector.AboveAverage
                objPivotException.Value = 0
            Case MySender Is Me.RBExceptionAverageBelow
                objPivotException.Connector = PivotExceptionConnector.BelowAverage
                objPivotException.Value = 0
        End Select

        ' A sender that matched no preset leaves Connector at None, so nothing is created.
        If objPivotException.Connector <> PivotExceptionConnector.None Then
            ExecutePivotTableOperation(Me.PivotTable _
                              , PivotTableOperations.CreateException _
                              , objPivotException)
        End If

    End Sub

    ''' <summary>
    ''' Handles a button whose tag is either a PivotException or a PivotMeasure. An exception tag
    ''' starts an EditException operation on a CloneObject copy. A measure tag only makes that
    ''' measure active and runs no table operation.
    ''' </summary>
    Private Sub OnEditException(ByVal MySender As System.Object _
                               , ByVal e As System.EventArgs)

        Dim RBTemp As C1.Win.C1Ribbon.RibbonButton

        If MySender Is Nothing Then
            Exit Sub
        End If

        ' The exact-type test means senders whose type only derives from RibbonButton are ignored.
        If MySender.GetType IsNot GetType(C1.Win.C1Ribbon.RibbonButton) Then
            Exit Sub
        End If

        RBTemp = CType(MySender, C1.Win.C1Ribbon.RibbonButton)

        If RBTemp.Tag Is Nothing Then
            Exit Sub
        End If

        If Me.PivotTable Is Nothing Then
            Exit Sub
        End If

        Select Case True
            Case RBTemp.Tag.GetType Is GetType(Cydalio.Olap.Data.PivotException)
                ExecutePivotTableOperation(Me.PivotTable _
                                      , PivotTableOperations.EditException _
                                      , CloneObject(RBTemp.Tag))
            Case RBTemp.Tag.GetType Is GetType(Cydalio.Olap.Data.PivotMeasure)
                Me.ActiveMeasure = CType(RBTemp.Tag, Cydalio.Olap.Data.PivotMeasure)
        End Select

    End Sub


    Private Sub OnRemoveException(ByVal MySender As System.Object _
                                 , ByVal e As System.EventArgs)


        Dim RBTemp As C1.Win.C1Ribbon.RibbonButton

        If MySender Is Nothing Then
            Exit Sub
        End If

        If MySender.GetType IsNot GetType(C1.Win.C1Ribbon.RibbonButton) Then
            Exit Sub
        End If

        RBTemp = CType(MySender, C1.Win.C1Ribbon.RibbonButton)

        If RBTemp.Tag Is Nothing Then
            Exit Sub
        End If

        If Me.PivotTable Is Nothing Then
            Exit Sub
        End If

        ' Both tag kinds go to the same RemoveException operation, each passed as a CloneObject
        ' result. A tag of any other type does nothing.
        Select Case True
            Case RBTemp.Tag.GetType Is GetType(Cydalio.Olap.Data.PivotException)
                ExecutePivotTableOperation(Me.PivotTable _
                                      , PivotTableOperations.RemoveException _
                                      , CloneObject(RBTemp.Tag))
            Case RBTemp.Tag.GetType Is GetType(Cydalio.Olap.Data.PivotMeasure)
                ExecutePivotTableOperation(Me.PivotTable _
                                      , PivotTableOperations.RemoveException _
                                      , CloneObject(RBTemp.Tag))
        End Select

    End Sub

    Private Sub OnViewException(ByVal MySender As System.Object _
                               , ByVal e As System.EventArgs)

        Dim RBTemp As C1.Win.C1Ribbon.RibbonButton

        If MySender Is Nothing Then
            Return
        End If

        If MySender.GetType IsNot GetType(C1.Win.C1Ribbon.RibbonButton) Then
            Return
        End If

        RBTemp = CType(MySender, C1.Win.C1Ribbon.RibbonButton)

        If RBTemp.Tag Is Nothing Then
            Return
        End If
        If Me.PivotTable Is Nothing Then
            Return
        End If

        ' Only exception tags are shown; measure tags and other tags fall through silently.
        If RBTemp.Tag.GetType Is GetType(Cydalio.Olap.Data.PivotException) Then

            ' The KPI pane is made visible and selected before ShowException, so the explorer is
            ' on screen when it displays the exception.
            OnRBExplorerConditional(Nothing, System.EventArgs.Empty)

            Me.KPIDockingPane.ExceptionExplorer.ShowException(Me.PivotTable, CType(RBTemp.Tag, Cydalio.Olap.Data.PivotException))

        End If

    End Sub


    ''' <summary>
    ''' Ignores both of its arguments, which is why OnViewException can call it directly with
    ''' Nothing. It shows the pane only if it is hidden and then always selects its tab.
    ''' </summary>
    Private Sub OnRBExplorerConditional(ByVal MySender As Object, ByVal e As System.EventArgs)

        If Not Me.KPIDockingPane.Visible Then
            Me.KPIDockingPane.Visible = True
        End If

        Me.docMainPanel.SelectedTab = Me.KPIDockingPane

    End Sub

    ''' <summary>
    ''' Lets the user pick one of the table's available measures in a dialog and makes the chosen
    ''' measure active. Cancelling, or any failed precondition, leaves ActiveMeasure unchanged.
    ''' </summary>
    Private Sub OnExceptionSelectedMeasure(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim objMeasure As PivotMeasure = Nothing
        Dim objMeasures As PivotMeasures = Nothing
        Dim MyPivotTable As Cydalio.Win.OLAP.PivotTable
        Dim objListSelector As DialogSelectPivotMeasure

        ' CType passes Nothing through unchanged, so a missing table is caught by the test that
        ' follows, not by the cast.
        MyPivotTable = CType(Me.PivotTable, Cydalio.Win.OLAP.PivotTable)

        If MyPivotTable Is Nothing Then Exit Sub
        If MyPivotTable.AvailableMeasures Is Nothing Then Exit Sub
        If MyPivotTable.AvailableMeasures.Count <= 0 Then Exit Sub

        ' The dialog is bound to a clone of the measure collection rather than to
        ' AvailableMeasures itself. The count is then checked again on the clone.
        objMeasures = CType(MyPivotTable.AvailableMeasures.Clone(), PivotMeasures)

        If objMeasures Is Nothing Then Exit Sub
        If objMeasures.Count > 0 Then
            objMeasure = Nothing
        Else
            Exit Sub
        End If

        objListSelector = New DialogSelectPivotMeasure(Me.ImageList)

        ' The Finally block disposes the dialog even if Bind or ShowDialog throws. The selection
        ' is read before disposal, while the dialog still holds it.
        Try

            objListSelector.Bind(Me.ToolTipController, objMeasures)
            objListSelector.ShowDialog(Me)

            If objListSelector.Accepted Then
                objMeasure = CType(objListSelector.SelectedMeasure, PivotMeasure)
            End If
        Finally
            If objListSelector IsNot Nothing Then
                objListSelector.Dispose()
            End If
        End Try

        ' objMeasure stays Nothing when the dialog was not accepted, so ActiveMeasure is set only
        ' for an accepted selection.
        If objMeasure Is Nothing Then
            Exit Sub
        End If

        Me.ActiveMeasure = objMeasure

    End Sub

End Class
