' Context-menu handlers turn a clicked pivot cell into a highlight rule on that cell's measure.
' Each handler takes the cell from the sending menu item's Tag and builds a PivotException keyed
' by the measure name, using the cell's displayed value as the threshold. It appends the rule to
' the measure's exception list, redraws the exceptions and raises Exception_Added. The two
' handlers differ only in comparison and colour.
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable




    ''' <summary>
    ''' Adds a rule for values at or above the clicked cell's value, shaded green.
    ''' </summary>
    Private Sub ExceptionCellMaxMoreClicked(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim mAdomdPivotCell As AdomdPivotCell
        Dim mParentMenu As ToolStripMenuItem
        Dim mNewException As PivotException

        If MySender IsNot Nothing Then
            ' Both checks compare exact runtime types, so a subclass of ToolStripMenuItem, or of
            ' AdomdPivotCell in the Tag, makes the handler exit without doing anything.
            If MySender.GetType Is GetType(ToolStripMenuItem) Then

                mParentMenu = MySender

                If mParentMenu Is Nothing Then
                    Exit Sub
                End If

                If mParentMenu.Tag Is Nothing Then
                    Exit Sub
                End If

                If Not mParentMenu.Tag.GetType Is GetType(AdomdPivotCell) Then
                    Exit Sub
                End If

                mAdomdPivotCell = mParentMenu.Tag
            Else
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        ' A cell with no measure cannot hold a rule, so nothing is added.
        If mAdomdPivotCell.PivotMeasure Is Nothing Then
            Exit Sub
        Else
            mNewException = New PivotException(mAdomdPivotCell.PivotMeasure.Name)
        End If

        mNewException.Connector = PivotExceptionConnector.GreaterThanOrEqual
        ' An alpha of 180 out of 255 leaves the green partly transparent over the cell.
        mNewException.BackColor = Color.FromArgb(180, Color.Green)
        mNewException.ForeColor = Color.Black

        ' The threshold is the trimmed display string, not the raw cell value; with no formatted
        ' value, this handler leaves Value as the constructor set it.
        If mAdomdPivotCell.Cell.FormattedValue IsNot Nothing Then
            mNewException.Value = Trim(mAdomdPivotCell.Cell.FormattedValue)
        End If

        mAdomdPivotCell.PivotMeasure.PivotExceptions.Add(mNewException)

        ' Layout is deferred while the exception styling is applied, then resumed once it is done.
        SuspendLayout()
        DisplayExceptions(mAdomdPivotCell.PivotMeasure, mNewException)
        ResumeLayout()

        ' Listeners are told of the new rule; the query does not run again.
        OnPropertyChanged(Me, PivotTableEvents.Exception_Added, mAdomdPivotCell.PivotMeasure)

    End Sub

    ''' <summary>
    ''' Counterpart of the maximum handler: adds a rule for values at or below the clicked cell's
    ''' value, shaded red.
    ''' </summary>
    Private Sub ExceptionCellMinMoreClicked(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim mAdomdPivotCell As AdomdPivotCell
        Dim mParentMenu As ToolStripMenuItem
        Dim mNewException As PivotException

        If MySender IsNot Nothing Then
            If MySender.GetType Is GetType(ToolStripMenuItem) Then

                mParentMenu = MySender

                If mParentMenu Is Nothing Then
                    Exit Sub
                End If

                If mParentMenu.Tag Is Nothing Then
                    Exit Sub
                End If

                If Not mParentMenu.Tag.GetType Is GetType(AdomdPivotCell) Then
                    Exit Sub
                End If

                mAdomdPivotCell = mParentMenu.Tag
            Else
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        If mAdomdPivotCell.PivotMeasure Is Nothing Then
            Exit Sub
        Else
            mNewException = New PivotException(mAdomdPivotCell.PivotMeasure.Name)

        End If

        mNewException.Connector = PivotExceptionConnector.LessThanOrEqual
        mNewException.BackColor = Color.FromArgb(180, Color.Red)
        mNewException.ForeColor = Color.Black

        If mAdomdPivotCell.Cell.FormattedValue IsNot Nothing Then
            mNewException.Value = Trim(mAdomdPivotCell.Cell.FormattedValue)
        End If

        mAdomdPivotCell.PivotMeasure.PivotExceptions.Add(mNewException)

        SuspendLayout()
        DisplayExceptions(mAdomdPivotCell.PivotMeasure, mNewException)
        ResumeLayout()

        OnPropertyChanged(Me, PivotTableEvents.Exception_Added, mAdomdPivotCell.PivotMeasure)

    End Sub

End Class
