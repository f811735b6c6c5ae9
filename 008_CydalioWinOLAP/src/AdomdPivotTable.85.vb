' Turns a right-clicked pivot cell into an exception rule on that cell's measure. Each handler
' acts only when the sender is a ToolStripMenuItem whose Tag is an AdomdPivotCell with a measure,
' and returns quietly otherwise. The Equal and NotEqual handlers build the rule from the measure
' name and the cell's value, then append it, redraw and raise Exception_Added. The custom handler
' hands the measure to DoThisOperation instead.
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Adds an exception rule for the clicked cell's measure with the Equal connector. The menu
    ''' item's Tag must hold the cell.
    ''' </summary>
    Private Sub ExceptionCellEqualClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim myCell As AdomdPivotCell
        Dim myItem As ToolStripMenuItem

        If MySender Is Nothing Then
            Return
        End If

        ' GetType compares exact runtime types, so a sender of a class derived from
        ' ToolStripMenuItem is ignored like any other object.
        If MySender.GetType() IsNot GetType(ToolStripMenuItem) Then
            Return
        End If

        myItem = CType(MySender, ToolStripMenuItem)

        Dim pe As PivotException

        If myItem Is Nothing = False Then
            If myItem.Tag Is Nothing Then
                Return
            End If

            ' A missing or differently typed Tag ends the handler before any rule is added or any
            ' event is raised.
            If myItem.Tag.GetType() IsNot GetType(AdomdPivotCell) Then
                Return
            End If

            myCell = CType(myItem.Tag, AdomdPivotCell)

            ' A cell whose PivotMeasure is Nothing produces no rule, no redraw and no event.
            If myCell.PivotMeasure Is Nothing = False Then
                pe = New PivotException(myCell.PivotMeasure.Name)
                pe.Connector = PivotExceptionConnector.Equal
                ' The rule is keyed by the measure's name and compares against the clicked cell's
                ' value.
                pe.Value = myCell.Cell.Value
                myCell.PivotMeasure.PivotExceptions.Add(pe)
                ' The rule is added to the measure's collection before the redraw, and
                ' Exception_Added is raised only after EndUpdate closes the update block.
                BeginUpdate()
                DisplayExceptions(myCell.PivotMeasure, pe)
                EndUpdate()
                OnPropertyChanged(Me, PivotTableEvents.Exception_Added, myCell.PivotMeasure)
            End If
        End If

    End Sub

    ''' <summary>
    ''' This matches the equal handler except that the connector is NotEqual.
    ''' </summary>
    Private Sub ExceptionCellNotEqualClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim myCell As AdomdPivotCell
        Dim myItem As ToolStripMenuItem

        If sender Is Nothing Then
            Return
        End If

        If sender.GetType() IsNot GetType(ToolStripMenuItem) Then
            Return
        End If

        myItem = CType(sender, ToolStripMenuItem)

        Dim pe As PivotException

        If myItem Is Nothing = False Then
            If myItem.Tag Is Nothing Then
                Return
            End If

            If myItem.Tag.GetType() IsNot GetType(AdomdPivotCell) Then
                Return
            End If

            myCell = CType(myItem.Tag, AdomdPivotCell)

            If myCell.PivotMeasure Is Nothing = False Then
                pe = New PivotException(myCell.PivotMeasure.Name)
                ' Only the connector differs from the Equal handler, so changes to either sequence
                ' should be made in both.
                pe.Connector = PivotExceptionConnector.NotEqual
                pe.Value = myCell.Cell.Value
                myCell.PivotMeasure.PivotExceptions.Add(pe)
                BeginUpdate()
                DisplayExceptions(myCell.PivotMeasure, pe)
                EndUpdate()
                OnPropertyChanged(Me, PivotTableEvents.Exception_Added, myCell.PivotMeasure)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the same sender and Tag checks as the two handlers above but builds no PivotException
    ''' and raises no Exception_Added itself.
    ''' </summary>
    Private Sub ExceptionCellCustomClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim myCell As AdomdPivotCell
        Dim myItem As ToolStripMenuItem

        If MySender Is Nothing Then
            Return
        End If

        If MySender.GetType() IsNot GetType(ToolStripMenuItem) Then
            Return
        End If

        myItem = CType(MySender, ToolStripMenuItem)

        If myItem Is Nothing = False Then
            If myItem.Tag Is Nothing Then
                Return
            End If

            If myItem.Tag.GetType() IsNot GetType(AdomdPivotCell) Then
                Return
            End If

            myCell = CType(myItem.Tag, AdomdPivotCell)

            If myCell.PivotMeasure Is Nothing = False Then
                ' Passes the measure to the Exception_Create operation instead of building an exception here.
                DoThisOperation(PivotTableOperations.Exception_Create, myCell.PivotMeasure)
            End If
        End If
    End Sub








End Class
