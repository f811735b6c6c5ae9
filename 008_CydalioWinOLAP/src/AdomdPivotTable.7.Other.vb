' Adds, edits and removes formatting exceptions on pivot measures, and reads raw or formatted
' values from content-grid cells. Each exception operation finds the measure the exception belongs
' to in PivotMeasures, either through the DialogExceptions dialog or directly from the object
' passed in, and changes that measure's PivotExceptions collection. It then repaints inside a
' BeginContentUpdate/EndContentUpdate pair and raises OnPropertyChanged with the matching added,
' edited or removed event. The two cell readers accept only a Cell or a StaticCell and treat any
' other grid content as empty.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP.Source

Partial Public Class AdomdPivotTable
Inherits PivotTable

    ''' <summary>
    ''' Shows the exceptions UI and takes care of doing the actual operations here.
    ''' </summary>
    ''' <param name="MyOperation">The operation that has to be performed on the pivot measures.</param>
    ''' <param name="MyObject">The parameter based on whose value, the exception UI will work.</param>
    Private Sub DoExceptionOperation(ByVal MyOperation As PivotTableOperations, ByVal MyObject As Object)
        Dim SelectedException As PivotException
        Dim SelectedMeasure As PivotMeasure
        Dim oExceptions As DialogExceptions
        Dim SelectedException2 As PivotException
        Dim Modified As Boolean
        Dim PivotMeasure2 As PivotMeasure
        Dim oExceptions2 As DialogExceptions
        Dim selectedException3 As PivotException
        Dim SelectedMeasure2, OldFormattingMeasure As PivotMeasure
        Dim CurrentException As PivotException
        ' Only the add, edit and remove operations are handled; any other PivotTableOperations
        ' value returns without doing anything.
        Select Case MyOperation
            Case PivotTableOperations.AddAnException
                If MyObject Is Nothing = True Then
                    Exit Sub
                End If
                SelectedMeasure = Nothing
                SelectedException = Nothing
                ' The exact-type test (GetType Is) does not match subclasses, and an argument of
                ' any other type falls through both branches with no effect.
                If MyObject.GetType Is GetType(PivotMeasure) Then
                    'A whole measure has been selected: ask the end-user
                    'for the new exception.
                    SelectedMeasure = CType(MyObject, PivotMeasure)
                    ' Because only the measure is passed, the dialog works on a new exception; the
                    ' result is read from IsAccepted and Exception before the Finally block
                    ' disposes the dialog.
                    oExceptions = New DialogExceptions(SelectedMeasure, _
                    MyDialogTransportObject)
                    Try
                        oExceptions.ShowDialog(Me)
                        If oExceptions.IsAccepted = True Then
                            SelectedException = CType(oExceptions.Exception, PivotException)
                        End If
                    Finally
                        ' Disposal happens even when ShowDialog throws, so the dialog's resources
                        ' are released on every exit from the Try.
                        If oExceptions Is Nothing = False Then oExceptions.Dispose()
                    End Try
                    'Check to see if the end-user clicked Cancel.
                    If SelectedException Is Nothing = False Then
                        ' The new exception is stored on the measure and painted between one
                        ' Begin/EndContentUpdate pair, so the grid gets a single update rather
                        ' than one per styled cell; a cancelled dialog leaves SelectedException as
                        ' Nothing and skips all of this.
                        SelectedMeasure.PivotExceptions.Add(SelectedException)
                        BeginContentUpdate()
                        DisplayExceptions(SelectedMeasure, SelectedException)
                        EndContentUpdate()
                        OnPropertyChanged(Me, PivotTableEvents.ExceptionAdded, MyObject)
                    End If
                ElseIf MyObject.GetType Is GetType(PivotException) Then
                    'Check whether there is at least one PivotMeasure.
                    If Me.PivotMeasures Is Nothing = True Then Exit Sub
                    If Me.PivotMeasures.Count <= 0 Then Exit Sub
                    ' In this branch there is no dialog: an already built exception is attached to
                    ' the measure whose key in PivotMeasures equals its FieldName, and an empty
                    ' FieldName stops the operation before the lookup.
                    SelectedException = CType(MyObject, PivotException)
                    If String.IsNullOrEmpty(SelectedException.FieldName) = True Then Exit Sub
                    'Get the pivot measure the exception belongs to.
                    SelectedMeasure = CType(Me.PivotMeasures(SelectedException.FieldName), PivotMeasure)
                    If SelectedMeasure Is Nothing = True Then
                        'Something has gone wrong.
                        Exit Sub
                    End If
                    If SelectedException Is Nothing = False Then
                        SelectedMeasure.PivotExceptions.Add(SelectedException)
                        BeginContentUpdate()
                        DisplayExceptions(SelectedMeasure, SelectedException)
                        EndContentUpdate()
                        ' Both add branches pass the owning measure as the event argument.
                        OnPropertyChanged(Me, PivotTableEvents.ExceptionAdded, SelectedMeasure)
                    End If
                End If
            ' Editing accepts only a single PivotException; editing at measure level goes through
            ' the add or remove paths instead.
            Case PivotTableOperations.EditAnException
                If MyObject Is Nothing = True Then
                    Exit Sub
                End If
                'Only a single exception can be edited.
                If (MyObject.GetType Is GetType(PivotException)) = False Then Exit Sub
                'Check whether there is at least one PivotMeasure.
                If Me.PivotMeasures Is Nothing = True Then Exit Sub
                If Me.PivotMeasures.Count <= 0 Then Exit Sub
                PivotMeasure2 = Nothing
                SelectedException2 = CType(MyObject, PivotException)
                'Get the pivot measure the exception belongs to.
                PivotMeasure2 = CType(Me.PivotMeasures(SelectedException2.FieldName), PivotMeasure)
                If PivotMeasure2 Is Nothing = True Then
                    'Something has gone wrong.
                    Exit Sub
                End If
                ' Modified records whether the dialog was accepted, which is separate from whether
                ' it returned an exception object; both must hold before anything is repainted.
                Modified = False
                oExceptions2 = New DialogExceptions(PivotMeasure2, _
                SelectedException2, _
                MyDialogTransportObject)
                Try
                    oExceptions2.ShowDialog(Me)
                    If oExceptions2.IsAccepted = True Then
                        Modified = True
                        SelectedException2 = CType(oExceptions2.Exception, PivotException)
                    End If
                Finally
                    If oExceptions2 Is Nothing = False Then oExceptions2.Dispose()
                End Try
                'Check to see if the end-user clicked Cancel.
                If Modified = False Then
                    Exit Sub
                End If
                If SelectedException2 Is Nothing = False Then
                    BeginContentUpdate()
                    ' RefreshExceptionFormatting runs on the dialog's exception before
                    ' DisplayExceptions repaints it for the owning measure, all inside one content
                    ' update.
                    RefreshExceptionFormatting(SelectedException2)
                    DisplayExceptions(PivotMeasure2, SelectedException2)
                    EndContentUpdate()
                    ' The event carries the exception object originally passed in, not the one
                    ' returned by the dialog.
                    OnPropertyChanged(Me, PivotTableEvents.ExceptionEdited, MyObject)
                End If
            Case PivotTableOperations.RemoveAnException
                If MyObject Is Nothing = True Then
                    Exit Sub
                End If
                ' Removal takes either one exception, which is removed from the measure found by
                ' its FieldName, or a whole measure, whose exceptions are all cleared.
                If MyObject.GetType Is GetType(PivotException) Then
                    'A single exception is to be removed.
                    selectedException3 = CType(MyObject, PivotException)
                    If Me.PivotMeasures Is Nothing = True Then Exit Sub
                    If Me.PivotMeasures.Count <= 0 Then Exit Sub
                    SelectedMeasure2 = CType(Me.PivotMeasures(selectedException3.FieldName), PivotMeasure)
                    If SelectedMeasure2 Is Nothing = True Then
                        'Something has gone wrong.
                        Exit Sub
                    End If
                    ' The exception leaves the collection before its formatting is refreshed, and
                    ' the event passes the owning measure.
                    SelectedMeasure2.PivotExceptions.Remove(selectedException3)
                    BeginContentUpdate()
                    RefreshExceptionFormatting(selectedException3)
                    EndContentUpdate()
                    OnPropertyChanged(Me, PivotTableEvents.ExceptionRemoved, SelectedMeasure2)
                ElseIf MyObject.GetType Is GetType(PivotMeasure) Then
                    'All the exceptions of a whole measure are to be removed.
                    If Me.PivotMeasures Is Nothing = True Then Exit Sub
                    If Me.PivotMeasures.Count <= 0 Then Exit Sub
                    ' The measure is looked up again by Name, so the exceptions cleared are those
                    ' of the table's own PivotMeasures entry, whatever instance MyObject is.
                    OldFormattingMeasure = CType(Me.PivotMeasures(CType(MyObject, PivotMeasure).Name), PivotMeasure)
                    If OldFormattingMeasure Is Nothing = True Then
                        'Something has gone wrong.
                        Exit Sub
                    End If
                    ' A measure with no exceptions ends here, without a content update or event.
                    If OldFormattingMeasure.HasExceptions = False Then Exit Sub
                    BeginContentUpdate()
                    ' Each exception's formatting is refreshed while the collection is still
                    ' intact; the collection is cleared only after the loop, so it is never
                    ' changed during the For Each.
                    For Each CurrentException In OldFormattingMeasure.PivotExceptions
                        RefreshExceptionFormatting(CurrentException)
                    Next
                    OldFormattingMeasure.PivotExceptions.Clear()
                    EndContentUpdate()
                    OnPropertyChanged(Me, PivotTableEvents.ExceptionRemoved, OldFormattingMeasure)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Returns the raw value at a grid cell: Cell.Value for a Cell, StaticCell.VA when that value
    ''' passes IsNumeric, and Nothing for an empty cell or any other content. For example, a
    ''' StaticCell whose VA is "12.5" returns that value, and one whose VA is "n/a" returns Nothing.
    ''' </summary>
    Private Function GetCellValueForAnalysis(ByVal MyRow As Integer, ByVal MyColumn As Integer) As Object
        Dim TempObject As Object
        Dim ReturnValue As Object = Nothing
        Dim IsCellAvailable, IsCellValueAvailable As Boolean
        'Get the cell!
        TempObject = Me.ContentGrid.GetCellData(MyRow, MyColumn)
        ' The flag is True here when the grid holds nothing at that position; it is reused below
        ' for the type tests.
        IsCellAvailable = TempObject Is Nothing
        If IsCellAvailable = True Then
            ReturnValue = Nothing
        Else
            IsCellAvailable = TempObject.GetType Is GetType(Cell)
            If IsCellAvailable = True Then
                ReturnValue = CType(TempObject, Cell).Value
            Else
                IsCellAvailable = TempObject.GetType Is GetType(StaticCell)
                If IsCellAvailable = True Then
                    'Check whether it has a VA.
                    IsCellValueAvailable = IsNumeric(CType(TempObject, StaticCell).VA)
                    If IsCellValueAvailable = True Then
                        ReturnValue = CType(TempObject, StaticCell).VA
                    Else
                        ReturnValue = Nothing
                    End If
                Else
                    ReturnValue = Nothing
                End If
            End If
        End If
        Return ReturnValue
    End Function
    ''' <summary>
    ''' The formatted counterpart of GetCellValueForAnalysis: it returns String.Empty, never
    ''' Nothing, for an empty cell, for a Cell without FormattedValue, for a StaticCell whose VA is
    ''' not numeric, and for any other content.
    ''' </summary>
    Private Function GetCellFormattedValueForAnalysis(ByVal MyRow As Integer, ByVal MyColumn As Integer) As String
        Dim TempObject As Object
        Dim ReturnValue As String = Nothing
        Dim IsCellAvailable, IsCellValueAvailable As Boolean
        'Get the cell!
        TempObject = Me.ContentGrid.GetCellData(MyRow, MyColumn)
        IsCellAvailable = TempObject Is Nothing
        If IsCellAvailable = True Then
            ReturnValue = String.Empty
        Else
            IsCellAvailable = TempObject.GetType Is GetType(Cell)
            If IsCellAvailable = True Then
                'There is an FV.
                IsCellValueAvailable = CType(TempObject, Cell).FormattedValue Is Nothing = False
                If IsCellValueAvailable = True Then
                    ReturnValue = CType(TempObject, Cell).FormattedValue
                Else
                    ReturnValue = String.Empty
                End If
            Else
                IsCellValueAvailable = TempObject.GetType Is GetType(StaticCell)
                If IsCellValueAvailable = True Then
                    'Check whether it has a VA.
                    IsCellAvailable = IsNumeric(CType(TempObject, StaticCell).VA)
                    If IsCellAvailable = True Then
                        ReturnValue = CType(TempObject, StaticCell).FV
                    Else
                        ReturnValue = String.Empty
                    End If
                Else
                    ReturnValue = String.Empty
                End If
            End If
        End If
        Return ReturnValue
    End Function

End Class
