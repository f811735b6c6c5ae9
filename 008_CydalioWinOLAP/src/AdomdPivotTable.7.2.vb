Imports Microsoft.AnalysisServices.AdomdClient

Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Server.Adomd
Imports Cydalio.Win.OLAP.Source

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Exception handling"

    Private Sub DoExceptionOperation(ByVal MyOperation As Source.PivotTableOperations, ByVal MyObject As Object)

        Select Case MyOperation
            Case Source.PivotTableOperations.AddException
                If Not (MyObject Is Nothing) Then
                    Dim myNewException As PivotException
                    Dim myPivotMeasure As PivotMeasure
                    myNewException = Nothing
                    myPivotMeasure = Nothing

                    ' Exact type comparison, so subclasses of PivotMeasure or PivotException match
                    ' no branch and the call does nothing.
                    If MyObject.GetType Is GetType(PivotMeasure) Then
                        'The exception is entered for a measure
                        myPivotMeasure = CType(MyObject, PivotMeasure)
                        Using myDialog As New DialogExceptions(myPivotMeasure, Me.OlapConnection)
                            myDialog.ShowDialog(Me)
                            If myDialog.IsAccepted Then
                                ' The result is read inside the Using block, before the dialog is
                                ' disposed.
                                myNewException = CType(myDialog.MyPivotException, PivotException)
                            End If
                        End Using

                        ' A cancelled dialog adds nothing and raises no event.
                        If myNewException Is Nothing Then Return

                        myPivotMeasure.MyPivotExceptions.Add(myNewException)
                        'Display the new exception
                        Me.BeginUpdate()
                        DisplayExceptions(myPivotMeasure, myNewException)
                        Me.EndUpdate()
                        Me.OnPropertyChanged(Me, PivotTableEvents.ExceptionAdded, MyObject)

                    ElseIf MyObject.GetType Is GetType(PivotException) Then
                        If Not (Me.PivotMeasures Is Nothing) AndAlso (Me.PivotMeasures.Count > 0) Then
                            myNewException = CType(MyObject, PivotException)
                            ' Without AN the exception cannot be matched to a measure, so it is
                            ' dropped without raising any event.
                            If String.IsNullOrEmpty(myNewException.AN) Then Return

                            'Find the measure to which the exception belongs
                            myPivotMeasure = CType(Me.PivotMeasures.Item(myNewException.AN), PivotMeasure)
                            If Not (myPivotMeasure Is Nothing) AndAlso Not (myNewException Is Nothing) Then
                                myPivotMeasure.MyPivotExceptions.Add(myNewException)
                                'Display the new exception
                                Me.BeginUpdate()
                                DisplayExceptions(myPivotMeasure, myNewException)
                                Me.EndUpdate()
                                Me.OnPropertyChanged(Me, PivotTableEvents.ExceptionAdded, myPivotMeasure)
                            End If
                        End If
                    End If
                End If

            Case Source.PivotTableOperations.EditException
                If Not (MyObject Is Nothing) AndAlso (MyObject.GetType Is GetType(PivotException)) Then
                    If Not (Me.PivotMeasures Is Nothing) AndAlso (Me.PivotMeasures.Count > 0) Then
                        Dim myPivotException As PivotException
                        Dim myPivotMeasure As PivotMeasure
                        Dim isChanged As Boolean

                        myPivotMeasure = Nothing
                        myPivotException = CType(MyObject, PivotException)
                        'Find the measure to which the exception belongs
                        myPivotMeasure = CType(Me.PivotMeasures.Item(myPivotException.AN), PivotMeasure)
                        If myPivotMeasure Is Nothing Then Return

                        isChanged = False
                        Using myDialog As New DialogExceptions(myPivotMeasure, myPivotException, Me.OlapConnection)
                            myDialog.ShowDialog(Me)
                            If myDialog.IsAccepted Then
                                isChanged = True
                                myPivotException = CType(myDialog.MyPivotException, PivotException)
                            End If
                        End Using

                        If isChanged AndAlso Not (myPivotException Is Nothing) Then
                            Me.BeginUpdate()
                            Me.ClearException(myPivotException)
                            DisplayExceptions(myPivotMeasure, myPivotException)
                            Me.EndUpdate()
                            ' This event passes the edited exception as its argument. The add and
                            ' remove paths pass the measure, so listeners must handle both types.
                            Me.OnPropertyChanged(Me, PivotTableEvents.ExceptionChanged, MyObject)
                        End If
                    End If
                End If

            Case Source.PivotTableOperations.RemoveException
                If Not (MyObject Is Nothing) Then
                    Dim myNewException As PivotException
                    Dim myPivotMeasure As PivotMeasure

                    If MyObject.GetType Is GetType(PivotException) Then
                        If Not (Me.PivotMeasures Is Nothing) AndAlso (Me.PivotMeasures.Count > 0) Then
                            myNewException = CType(MyObject, PivotException)
                            'Remove the exception
                            myPivotMeasure = CType(Me.PivotMeasures.Item(myNewException.AN), PivotMeasure)
                            If Not (myPivotMeasure Is Nothing) Then
                                myPivotMeasure.MyPivotExceptions.Remove(myNewException)
                                Me.BeginUpdate()
                                Me.ClearException(myNewException)
                                Me.EndUpdate()
                                Me.OnPropertyChanged(Me, PivotTableEvents.ExceptionRemoved, myPivotMeasure)
                            End If
                        End If
                    ElseIf MyObject.GetType Is GetType(PivotMeasure) Then
                        If Not (Me.PivotMeasures Is Nothing) AndAlso (Me.PivotMeasures.Count > 0) Then
                            ' The measure is fetched again from the grid's own collection by its
                            ' UN. This way the grid's instance is the one cleared, even if the
                            ' caller passed a different object.
                            myPivotMeasure = CType(Me.PivotMeasures.Item(CType(MyObject, PivotMeasure).UN), PivotMeasure)
                            ' When the measure has no rules, nothing is cleared and no removal
                            ' event is raised.
                            If Not (myPivotMeasure Is Nothing) AndAlso MyPivotDataUniqueEntryPoint.HasPivotException(myPivotMeasure) Then
                                'Remove all exceptions of the measure
                                Me.BeginUpdate()
                                ' Each rule is cleared from the grid while the list still holds
                                ' it, and only then is the list emptied. Clearing the list first
                                ' would leave nothing to loop over.
                                For Each myNewException In myPivotMeasure.MyPivotExceptions
                                    Me.ClearException(myNewException)
                                Next
                                myPivotMeasure.MyPivotExceptions.Clear()
                                Me.EndUpdate()

                                Me.OnPropertyChanged(Me, PivotTableEvents.ExceptionRemoved, myPivotMeasure)
                            End If
                        End If
                    End If
                End If

        End Select
    End Sub


    ''' <summary>
    ''' For ADOMD cells this returns the raw Value. Static cells only yield a value when VA is a
    ''' database number, so labels and other text return Nothing, as do any other cell types.
    ''' </summary>
    Private Function GetCellValueForAnalysis(ByVal MyRow As Integer, ByVal MyColumn As Integer) As Object
        Dim myCell As Object = Me.CellValue(MyRow, MyColumn)

        If (myCell Is Nothing) Then Return Nothing
        If myCell.GetType Is GetType(Cell) Then
            Dim myAdomdCell As Cell = CType(myCell, Cell)
            Return CType(myAdomdCell.Value, Object)
        ElseIf (myCell.GetType Is GetType(StaticCell)) Then
            Dim myStaticCell As StaticCell = CType(myCell, StaticCell)
            If (CommonFunctions.IsDBNumber(myStaticCell.VA)) Then
                Return myStaticCell.VA
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' This mirrors GetCellValueForAnalysis but returns the display text. A missing formatted value
    ''' or a non-numeric static cell gives an empty string.
    ''' </summary>
    Private Function GetCellFormattedValueForAnalysis(ByVal MyRow As Integer, ByVal MyColumn As Integer) As String
        Dim myCell As Object = Me.CellValue(MyRow, MyColumn)

        If (myCell Is Nothing) Then
            Return String.Empty
        ElseIf myCell.GetType Is GetType(Cell) Then
            If CType(myCell, Cell).FormattedValue Is Nothing Then
                Return String.Empty
            End If
            Return CType(CType(myCell, Cell).FormattedValue, String)
        ElseIf myCell.GetType Is GetType(StaticCell) Then
            Dim myStaticCell As StaticCell = CType(myCell, StaticCell)
            If (CommonFunctions.IsDBNumber(myStaticCell.VA)) Then
                Return myStaticCell.FV
            End If
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' M_FK takes precedence over FS. When neither is set, the value gets two decimals, a leading
    ''' zero, digit grouping and a minus sign rather than parentheses. For example, -1234.5 becomes
    ''' "-1,234.50" under a culture that groups with commas.
    ''' </summary>
    Private Function GetDoubleValueAsFormattedString(ByVal myPivotMeasure As Cydalio.Olap.Data.PivotMeasure, ByVal MyValue As Double) As String
        If (myPivotMeasure Is Nothing) Then
            Return String.Empty
        ElseIf Not String.IsNullOrEmpty(myPivotMeasure.M_FK) Then
            Return Format(MyValue, myPivotMeasure.M_FK)
        ElseIf String.IsNullOrEmpty(myPivotMeasure.FS) Then
            Return FormatNumber(MyValue, 2, TriState.True, TriState.False, TriState.True)
        Else
            Return Format(MyValue, myPivotMeasure.FS)
        End If
    End Function

    ''' <summary>
    ''' This overload redraws every rule of every measure. It draws nothing unless there is at least
    ''' one column and at least one measure.
    ''' </summary>
    Private Sub DisplayExceptions()
        ' Check if the pivot data is NULL or not.
        If Me.MyPivotData Is Nothing Then
            Return
        ElseIf Me.MyPivotData.MyPivotColumns Is Nothing Then
            Return
        ElseIf (Me.MyPivotData.MyPivotColumns.Count > 0) AndAlso (Me.MyPivotData.MyPivotMeasures.Count > 0) Then
            Dim myException As PivotException
            For Each myPivotMeasure As PivotMeasure In Me.MyPivotData.MyPivotMeasures
                If MyPivotDataUniqueEntryPoint.HasPivotException(myPivotMeasure) Then
                    For Each myException In myPivotMeasure.MyPivotExceptions
                        DisplayExceptions(myPivotMeasure, myException)
                    Next
                End If
            Next
        End If
    End Sub

#End Region
End Class
