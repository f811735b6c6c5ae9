Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data

''' <summary>
''' The table's conditional formatting (its measures' PivotExceptions), written over the kept cell set
''' in place of .8.2's DisplayExceptions, which rests on another grid model (left out as .8.2.Other).
''' </summary>
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Highlights the measure's data cells that meet the exception's rule: compared with its value
    ''' (between and outside: with its two values), the first or last N (or N percent) of the cells
    ''' ranked by value, or above or below the measure's average. A matching cell takes the
    ''' exception's font and colours (an outside rule's cells above the range its second ones), and
    ''' the exception's cells are those that match, greatest value first.
    ''' </summary>
    Private Sub DisplayExceptions(ByRef MyPivotMeasure As PivotMeasure, ByRef MyException As PivotException)
        If MyPivotMeasure Is Nothing OrElse MyException Is Nothing OrElse mvarCellSet Is Nothing OrElse Not MyException.IsEnabled Then Exit Sub
        Dim MyConnector As PivotExceptionConnector = MyException.Connector
        Dim MyAverage As Double = 0
        If MyConnector = PivotExceptionConnector.AboveAverage OrElse MyConnector = PivotExceptionConnector.BelowAverage Then
            Me.PrepareDescriptiveStatistics(MyPivotMeasure)
            MyAverage = MyPivotMeasure.DescriptiveStatistics.MeanAverage
        End If
        Me.PrepareExceptionCells(MyPivotMeasure, MyException)
        Dim MyCells As New List(Of IExceptionCell)(MyException.ExceptionCells)
        Dim MyValue As Double = If(IsNumeric(MyException.Value), CDbl(MyException.Value), 0)
        Dim MyValue2 As Double = If(IsNumeric(MyException.Value2), CDbl(MyException.Value2), 0)
        Dim MyCount As Integer = CInt(Math.Floor(MyValue))
        If MyConnector = PivotExceptionConnector.TopPercent OrElse MyConnector = PivotExceptionConnector.BottomPercent Then MyCount = CInt(Math.Ceiling(MyCells.Count * MyValue / 100))
        Dim MyStyle As CellStyle = Me.GetExceptionStyle(MyException.MinName, MyException.Font, MyException.ForeColor, MyException.BackColor)
        Dim MyStyle2 As CellStyle = Me.GetExceptionStyle(MyException.MaxName, MyException.Font2, MyException.ForeColor2, MyException.BackColor2)
        MyException.ExceptionCells.Clear()
        For MyIndex As Integer = 0 To MyCells.Count - 1
            Dim MyCellValue As Double = MyCells(MyIndex).Value
            Dim MyIsAbove As Boolean = False
            Dim MyMatch As Boolean
            Select Case MyConnector
                Case PivotExceptionConnector.PEC_Less : MyMatch = MyCellValue < MyValue
                Case PivotExceptionConnector.PEC_LessOrEqual : MyMatch = MyCellValue <= MyValue
                Case PivotExceptionConnector.PEC_Equal : MyMatch = MyCellValue = MyValue
                Case PivotExceptionConnector.PEC_MoreOrEqual : MyMatch = MyCellValue >= MyValue
                Case PivotExceptionConnector.PEC_More : MyMatch = MyCellValue > MyValue
                Case PivotExceptionConnector.PEC_Different, PivotExceptionConnector.PEC_Not : MyMatch = MyCellValue <> MyValue
                Case PivotExceptionConnector.PEC_Between : MyMatch = MyCellValue >= MyValue AndAlso MyCellValue <= MyValue2
                Case PivotExceptionConnector.PEC_Outside
                    MyIsAbove = MyCellValue >= MyValue2
                    MyMatch = MyCellValue <= MyValue OrElse MyIsAbove
                Case PivotExceptionConnector.PEC_Top, PivotExceptionConnector.PEC_TopPercent : MyMatch = MyIndex < MyCount
                Case PivotExceptionConnector.PEC_Bottom, PivotExceptionConnector.PEC_BottomPercent : MyMatch = MyIndex >= MyCells.Count - MyCount
                Case PivotExceptionConnector.PEC_AboveAverage : MyMatch = MyCellValue > MyAverage
                Case PivotExceptionConnector.PEC_BelowAverage : MyMatch = MyCellValue < MyAverage
                Case Else : MyMatch = False
            End Select
            If Not MyMatch Then Continue For
            Me.SetCellStyle(MyCells(MyIndex).Row, MyCells(MyIndex).Column, If(MyIsAbove, MyStyle2, MyStyle))
            MyException.ExceptionCells.Add(MyCells(MyIndex))
        Next
    End Sub

    ''' <summary>
    ''' A new exception of the measure (the exception menu's custom item): the exceptions dialog asks for
    ''' it, and once accepted it joins the measure's exceptions and highlights its cells, as .7.Other's
    ''' AddAnException did.
    ''' </summary>
    Private Sub CreateException(ByVal MyPivotMeasure As PivotMeasure)
        If MyPivotMeasure Is Nothing Then Exit Sub
        Dim MyException As PivotException = Nothing
        Using MyDialog As New Cydalio.Win.OLAP.Source.DialogExceptions(MyPivotMeasure, Me.ColorSchema)
            MyDialog.ShowDialog(Me)
            If MyDialog.DialogOk Then MyException = MyDialog.PivotException
        End Using
        Me.AddException(MyPivotMeasure, MyException)
    End Sub

    ''' <summary>
    ''' A ready exception (from the dialog, or one of 011's top, bottom and average ribbon presets)
    ''' joins its measure's exceptions and highlights its cells.
    ''' </summary>
    Private Sub AddException(ByVal MyPivotMeasure As PivotMeasure, ByVal MyException As PivotException)
        If MyPivotMeasure Is Nothing OrElse MyException Is Nothing Then Exit Sub
        MyPivotMeasure.PivotExceptions.Add(MyException)
        Me.BeginUpdate()
        Me.DisplayExceptions(MyPivotMeasure, MyException)
        Me.EndUpdate()
        Me.OnPropertyChanged(Me, PivotTableEvents.Exception_Added, MyPivotMeasure)
    End Sub

    ''' <summary>
    ''' Exceptions Edit: the exceptions dialog shows the exception's settings; once accepted its cells lose their marks
    ''' and are marked again by its changed rule, as .7.Other's edit did.
    ''' </summary>
    Private Sub EditException(ByVal MyException As PivotException)
        If MyException Is Nothing OrElse Me.PivotMeasures Is Nothing Then Exit Sub
        Dim MyPivotMeasure As PivotMeasure = Me.PivotMeasures(MyException.MeasureName)
        If MyPivotMeasure Is Nothing Then Exit Sub
        Using MyDialog As New Cydalio.Win.OLAP.Source.DialogExceptions(MyPivotMeasure, MyException, Me.ColorSchema)
            MyDialog.ShowDialog(Me)
            If Not MyDialog.DialogOk OrElse MyDialog.PivotException Is Nothing Then Exit Sub
        End Using
        Me.BeginUpdate()
        Me.ClearExceptionCells(MyException)
        Me.DisplayExceptions(MyPivotMeasure, MyException)
        Me.EndUpdate()
        Me.OnPropertyChanged(Me, PivotTableEvents.Exception_Edited, MyException)
    End Sub

    ''' <summary>
    ''' Exceptions Remove: the exception (given a measure, each of its exceptions) leaves its measure and its cells lose
    ''' their marks; the measure's other exceptions mark their cells again, as .5's RemoveException and .7.Other's did.
    ''' </summary>
    Private Sub RemoveException(ByVal MyObject As Object)
        Dim MyPivotMeasure As PivotMeasure = TryCast(MyObject, PivotMeasure)
        If TypeOf MyObject Is PivotException AndAlso Me.PivotMeasures IsNot Nothing Then MyPivotMeasure = Me.PivotMeasures(CType(MyObject, PivotException).MeasureName)
        If MyPivotMeasure Is Nothing OrElse MyPivotMeasure.PivotExceptions Is Nothing Then Exit Sub
        Dim MyExceptions As New List(Of PivotException)(MyPivotMeasure.PivotExceptions.Where(Function(e) MyObject Is MyPivotMeasure OrElse e Is MyObject))
        Me.BeginUpdate()
        For Each MyException As PivotException In MyExceptions
            Me.ClearExceptionCells(MyException)
            MyPivotMeasure.PivotExceptions.Remove(MyException)
        Next
        For Each MyException As PivotException In MyPivotMeasure.PivotExceptions
            Me.DisplayExceptions(MyPivotMeasure, MyException)
        Next
        Me.EndUpdate()
        Me.OnPropertyChanged(Me, PivotTableEvents.Exception_Removed, MyPivotMeasure)
    End Sub

    ''' <summary>The exception's marked cells take the data cells' style again (DisplayResults' DataStyle) and it holds no cells.</summary>
    Private Sub ClearExceptionCells(ByVal MyException As PivotException)
        For Each MyCell As IExceptionCell In MyException.ExceptionCells
            If MyCell.Row < Me.Rows.Count AndAlso MyCell.Column < Me.Cols.Count Then Me.SetCellStyle(MyCell.Row, MyCell.Column, Me.Styles("DataStyle"))
        Next
        MyException.ExceptionCells.Clear()
    End Sub

    ''' <summary>The grid style of an exception's highlight, with the exception's font and colours where it has them.</summary>
    Private Function GetExceptionStyle(ByVal MyName As String, ByVal MyFont As Object, ByVal MyForeColor As Object, ByVal MyBackColor As Object) As CellStyle
        Dim MyStyle As CellStyle = Me.Styles.Add(MyName)
        If TypeOf MyFont Is Font Then MyStyle.Font = CType(MyFont, Font)
        If TypeOf MyForeColor Is Color Then MyStyle.ForeColor = CType(MyForeColor, Color)
        If TypeOf MyBackColor Is Color Then MyStyle.BackColor = CType(MyBackColor, Color)
        Return MyStyle
    End Function

    ''' <summary>An exception menu item acts on the pivot cell it was made for: its handlers read the cell from its Tag.</summary>
    Private Sub AddAdomdDataToMenuItem(ByVal MyMenuItem As ToolStripMenuItem, ByVal MyAdomdPivotCell As AdomdPivotCell)
        MyMenuItem.Tag = MyAdomdPivotCell
    End Sub

End Class
