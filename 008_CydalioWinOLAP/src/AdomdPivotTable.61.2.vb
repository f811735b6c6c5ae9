Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OLAP.Adomd

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Exception"

    ''' <summary>
    ''' Adds a Max highlighting rule for the measure behind the clicked cell. The Min, Equal and
    ''' NotEqual handlers below follow the same steps and differ only in the connector.
    ''' </summary>
    Private Sub ExceptionCellMaxClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim Exception As PivotException
        Dim PivCell As AdomdPivotCell
        Dim mymenu As System.Windows.Forms.ToolStripMenuItem
        'test if the menu item holds a pivot cell
        If Not MySender Is Nothing Then
            ' This is an exact type match, so a class derived from ToolStripMenuItem is
            ' ignored and the click does nothing.
            If MySender.GetType Is GetType(System.Windows.Forms.ToolStripMenuItem) Then
                mymenu = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
                If Not mymenu Is Nothing Then
                    If mymenu.Tag IsNot Nothing Then
                        ' The Tag must be exactly an AdomdPivotCell. A derived cell type, or
                        ' any other Tag, leaves the table unchanged.
                        If mymenu.Tag.GetType Is GetType(AdomdPivotCell) Then
                            PivCell = CType(mymenu.Tag, AdomdPivotCell)
                            If PivCell.PivotMeasure Is Nothing Then
                                'this is a empty cell
                                Exit Sub
                            Else
                                'create a new exception
                                Exception = New Cydalio.Olap.Data.PivotException(PivCell.PivotMeasure.Name)
                                ' A menu rule always has exactly one connector and at most one
                                ' value, taken from the clicked cell.
                                Exception.Connector = Cydalio.Olap.Data.PivotExceptionConnector.GreaterThan
                                ' An alpha of 180 out of 255 makes the fill about 71% opaque,
                                ' so the cell drawing still shows through the red.
                                Exception.BackColor = Color.FromArgb(180, Color.Red)
                                Exception.ForeColor = Color.White
                                ' When the cell has no value, the rule is still added, but
                                ' with a connector and no value.
                                If PivCell.Cell.Value IsNot Nothing Then
                                    Exception.Value = PivCell.Cell.Value
                                End If
                                ' Nothing checks for an equal rule already on this measure, so
                                ' clicking the same item again adds a second rule.
                                PivCell.PivotMeasure.PivotExceptions.Add(Exception)
                                ' The rule is already in the list when it is displayed.
                                DisplayExceptions(PivCell.PivotMeasure, Exception)
                                Me.Invalidate()
                                ' Listeners are raised only after the rule is stored and
                                ' displayed and the table is redrawn, so they see
                                ' the new rule in place.
                                OnPropertyChanged(Me, PivotTableEvents.Exception_Added, PivCell.PivotMeasure)
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds a Min rule for the clicked measure, with the same steps and preconditions as the
    ''' Max handler.
    ''' </summary>
    Private Sub ExceptionCellMinClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim mymenu As System.Windows.Forms.ToolStripMenuItem
        Dim PivCell As AdomdPivotCell
        Dim Exception As PivotException
        'test if the menu item holds a pivot cell
        If Not sender Is Nothing Then
            ' This is an exact type match, as in the Max handler.
            If sender.GetType Is GetType(System.Windows.Forms.ToolStripMenuItem) Then
                mymenu = CType(sender, System.Windows.Forms.ToolStripMenuItem)
                If Not mymenu Is Nothing Then
                    'test is there is a cell selected
                    If mymenu.Tag IsNot Nothing Then
                        If mymenu.Tag.GetType Is GetType(AdomdPivotCell) Then
                            PivCell = CType(mymenu.Tag, AdomdPivotCell)
                            If PivCell.PivotMeasure Is Nothing Then
                                'this is a empty cell
                                Exit Sub
                            Else
                                'create a new exception
                                Exception = New PivotException(PivCell.PivotMeasure.Name)
                                Exception.Connector = PivotExceptionConnector.LessThan
                                Exception.BackColor = Color.FromArgb(180, Color.Red)
                                Exception.ForeColor = Color.White
                                If PivCell.Cell.Value IsNot Nothing Then
                                    Exception.Value = PivCell.Cell.Value
                                End If
                                PivCell.PivotMeasure.PivotExceptions.Add(Exception)
                                ' The rule is already in the list when it is displayed.
                                DisplayExceptions(PivCell.PivotMeasure, Exception)
                                Me.Invalidate()
                                OnPropertyChanged(Me, PivotTableEvents.Exception_Added, PivCell.PivotMeasure)
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub




#End Region

End Class
