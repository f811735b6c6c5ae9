' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP
Imports Cydalio.ClearView.ReportBuilder

Imports Cydalio.Olap.Data
Imports System.Windows.Forms
Imports Cydalio.Solutions
Imports Cydalio.DBServer
Imports PowerPanels.Repositories.System
Imports Cydalio.Win.Controls


Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Exceptions"

  ''' <summary>
  ''' Handles both a plain click and a drop-down item click, and looks up the exception by the
  ''' button's current text.
  ''' </summary>
  Private Sub RMExceptionsEdit_DropDownItemClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles RMExceptionsEdit.Click, RMExceptionsEdit.DropDownItemClicked

    ' Returns early while Popup is True, so no lookup or removal runs in that state.
    If RMExceptionsEdit.Popup Then Return

    ' Exceptions are matched by name in the temporary exception set, but they are removed from the
    ' explorer's live list below.
    Dim ccollection = (From c In _tempExceptions.PivotExceptions Where c.Name = RMExceptionsEdit.Text Select c)


    ' An unknown name does nothing. With duplicate names, only the first match is removed.
    If ccollection.Count = 0 Then Exit Sub


    ConditionalExplorer1.PivotExceptions.Remove(ccollection(0))

    ' Reapplies the exceptions that remain to every pivot table, with subtotal recalculation left
    ' at its default of True.
    Me.AddConditionalExceptionToPivotTable()

  End Sub

  Private Sub RMExceptionsRemove_DropDownItemClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles RMExceptionsRemove.Click, RMExceptionsRemove.DropDownItemClicked

    If RMExceptionsRemove.Popup Then Return

    Dim ccollection = (From c In _tempExceptions.PivotExceptions Where c.Name = RMExceptionsRemove.Text Select c)

    If ccollection.Count = 0 Then Exit Sub

    ConditionalExplorer1.PivotExceptions.Remove(ccollection(0))

    Me.AddConditionalExceptionToPivotTable()

  End Sub

  ''' <summary>
  ''' Clears the list first, then strips all exceptions from the tables, then reapplies the
  ''' now-empty list. Both calls pass False, so subtotals are not recalculated.
  ''' </summary>
  Private Sub DeleteAllExceptions()

    Me.ConditionalExplorer1.PivotExceptions.Clear()

    Me.RemoveAllConditionalExceptionFromPivotTable(False)

    Me.AddConditionalExceptionToPivotTable(False)

  End Sub

  Private Sub RemoveAllConditionalExceptions()


  End Sub

  ''' <summary>
  ''' Applies each exception in the explorer's list to each pivot table, which is exceptions ×
  ''' tables calls in all. For example, 2 exceptions and 3 tables give 6 calls.
  ''' </summary>
  Private Sub AddConditionalExceptionToPivotTable(Optional ByVal pRecalculateSubTotal As Boolean = True)

    If ConditionalExplorer1.PivotExceptions Is Nothing Then Exit Sub

    Dim exc As Olap.Data.PivotException

    For Each exc In ConditionalExplorer1.PivotExceptions

      For Each pivotTable In PivotTableAnalysisExplorer1.PivotTables

        ' Single throws unless exactly one measure in the temporary measures has the exception's
        ' measure name. It is re-evaluated for each table, although the result does not depend on
        ' the table.
        Dim pivotMeasure = (From c In _tempMeasures.PivotMeasures Where c.Name = exc.MeasureName).Single

        ' 31/03/11 Document ref:CS_0062
        pivotTable.ConditionalExceptionToPivotTable(exc, pivotMeasure, pRecalculateSubTotal)

      Next

    Next

  End Sub

  ''' <summary>
  ''' Removes conditional exceptions table by table, but only when the explorer has an exceptions
  ''' list.
  ''' </summary>
  Private Sub RemoveAllConditionalExceptionFromPivotTable(Optional ByVal pRecalculateSubTotal As Boolean = True)

    If ConditionalExplorer1.PivotExceptions Is Nothing Then Exit Sub

    For Each pivotTable In PivotTableAnalysisExplorer1.PivotTables

      pivotTable.RemoveAllConditionalExceptionFromPivotTable(pRecalculateSubTotal)

    Next

  End Sub

#End Region

#Region "DataBars"

  Private Sub AddConditionalDatabarsToPivotTable(Optional ByVal pRecalculateSubTotal As Boolean = True)

    ' Runs only when the explorer holds an exceptions list, even though data bars come from the
    ' measure.
    If ConditionalExplorer1.PivotExceptions Is Nothing Then Exit Sub

    ' Single throws unless exactly one measure matches the explorer's conditional measure name.
    Dim pivotMeasure = (From c In _tempMeasures.PivotMeasures Where c.Name = ConditionalExplorer1.ConditionalMeasureName).Single
    Dim pivotDataBar = pivotMeasure.PivotDataBar

    For Each pivotTable In PivotTableAnalysisExplorer1.PivotTables

      ' The data bar settings are taken from the measure itself, so only the measure is passed to
      ' each table.
      With pivotTable

        ' 31/03/11 Document ref:CS_0062
        .ConditionalDataBarToPivotTable(pivotMeasure, pRecalculateSubTotal)

      End With

    Next

  End Sub

  Private Sub RemoveAllConditionalDatabarFromPivotTable(Optional ByVal pRecalculateSubTotal As Boolean = True)

    If ConditionalExplorer1.PivotExceptions Is Nothing Then Exit Sub

    For Each pivotTable In PivotTableAnalysisExplorer1.PivotTables

      pivotTable.RemoveAllConditionalDatabarFromPivotTable(pRecalculateSubTotal)

    Next

  End Sub

#End Region

#Region "IconSets"
  Private Sub RBIconSets_DropDownItemClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBIconSets.Click
    ' Binds the icon-set source to the current pivot table and the measure currently displayed.
    Me.ConditionalExplorer1.IconSetsSource.Initialise(Me.PivotTableAnalysisExplorer1.PivotTable, Me._tempMeasures.DisplayedMeasure)
  End Sub


  Private Sub RemoveAllConditionalIconFromPivotTable(Optional ByVal pRecalculateSubTotal As Boolean = True)

    ' Uses the same exceptions-list guard as the other removal methods.
    If ConditionalExplorer1.PivotExceptions Is Nothing Then Exit Sub

    For Each pivotTable In PivotTableAnalysisExplorer1.PivotTables

      pivotTable.RemoveAllConditionalIconFromPivotTable(pRecalculateSubTotal)

    Next

  End Sub

#End Region

#Region "AnalysisPane"

  Private Sub RCBFontNames_ComboItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RCBFontNames.ComboItemChanged
    ' Each formatting handler writes straight to the field currently selected in the current pivot
    ' table.
    Me.PivotTableAnalysisExplorer1.PivotTable.SelectedPivotField.FontName = Me.RCBFontNames.Text
  End Sub

  Private Sub RCBFontSize_ComboItemChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RCBFontSize.ComboItemChanged
    ' The combo's text is assigned as the font size, so it relies on Visual Basic's implicit
    ' conversion of that text.
    Me.PivotTableAnalysisExplorer1.PivotTable.SelectedPivotField.FontSize = Me.RCBFontSize.Text
  End Sub

  Private Sub RBShowEditor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBShowEditor.Click
  End Sub

#End Region

#Region "ColorPicker"

  Private Sub RBBackColor_SelectedColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBBackColor.SelectedColorChanged
    Me.PivotTableAnalysisExplorer1.PivotTable.SelectedPivotField.BackColor = RBBackColor.Color
  End Sub

  Private Sub RBForeColor_SelectedColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBForeColor.SelectedColorChanged
    Me.PivotTableAnalysisExplorer1.PivotTable.SelectedPivotField.ForeColor = RBForeColor.Color
  End Sub

#End Region

End Class
