' Picks an icon or data bar for one pivot cell by walking the icon-set rules stored on the rows
' editor cell at that cell's row index. It takes the first rule whose threshold the cell's value
' passes. The optional axis argument limits formatting: OnRowsAxis skips cells above the last
' outer row, and OnColumnsAxis skips the last row. Rules of type Number compare raw values. Other
' rule types scale the rule value as a percentage of the amount from ReadTotalAmount. Matches are
' applied through SetDataBarCellIcon or SetCellIcon.
Partial Public Class AdomdPivotTable
  Inherits PivotTable

#Region "Conditional formatting"

  'Create iconset functionality dynamically
  
  'Apply conditional formatting on certain PivotAxisIndex region (Columns, Rows, Both)
  'Iconset formattiing rules
  Private Sub SetDataBarIcon(ByVal MyCell As Cydalio.Olap.Data.IconSetCell, Optional ByVal MyPivotAxisIndex As Cydalio.Olap.Data.PivotAxisIndex = Cydalio.Olap.Data.PivotAxisIndex.None)
    ' Cells without a node have no row or column index to look up rules by, so they are left
    ' unformatted.
    If MyCell Is Nothing OrElse MyCell.Node Is Nothing Then
      Exit Sub
    End If

    ' Cells above the last row of OuterRowsTree take this branch, and the last row takes the Else
    ' branch. With the default None axis, both branches run their rules.
    If MyCell.Node.RowIndex <> Me.OuterRowsTree.Count - 1 Then
      If MyPivotAxisIndex = Cydalio.Olap.Data.PivotAxisIndex.OnRowsAxis Then
        'Does not apply formatting if couloms axis is here
        Exit Sub
      End If

      'Supports rule by percentage -- here rows axis case only
      If CType(MyCell, Cydalio.Olap.Data.IconSetCell).IsPercentage Then
        ' For percentage rules, the threshold is total times Value1 times 0.01. For example, a
        ' total of 2000 and Value1 of 25 give 500.
        Dim total As Double = Me.ReadTotalAmount(MyCell)

        ' Column index 0 never gets a bar in the percentage case.
        If MyCell.Node.ColIndex > 0 Then 'exclude data bar on column index = 0

          ' Update the property rules settings 
          For Each rule As Cydalio.Olap.Data.IconSetFormattingRule In TryCast(Me.GetRowsEditor.Cells(MyCell.Node.RowIndex).FormattingIconSetRules, System.Collections.Generic.List(Of Cydalio.Olap.Data.IconSetFormattingRule))
            If rule.Type = Cydalio.Olap.Data.IconSetsRuleTypeEnum.Number Then
              ' A value strictly above the threshold gets the rule's icon and ends the scan. A
              ' value exactly equal ends the scan with no icon.
              If MyCell.Value2 > rule.Value1 Then
                ' The bar index comes from DataBarIndex, using this rule's place within the same
                ' rule list.
                Me.SetDataBarCellIcon(MyCell, rule.Index, Me.Program.XMLProperties.DataBarIndex(Me.GetRowsEditor.Cells(MyCell.Node.RowIndex).FormattingIconSetRules, rule))
                Exit For
              ElseIf MyCell.Value2 >= rule.Value1 Then
                Exit For
              End If
            Else
              ' This branch has no Exit For, so a later matching rule calls SetDataBarCellIcon
              ' again for the same cell.
              If MyCell.Value2 > total * rule.Value1 * 0.01 Then
                Me.SetDataBarCellIcon(MyCell, rule.Index, Me.Program.XMLProperties.DataBarIndex(Me.GetRowsEditor.Cells(MyCell.Node.RowIndex).FormattingIconSetRules, rule))
              ElseIf MyCell.Value2 >= rule.Value1 * total * 0.01 Then
                Exit For
              End If
            End If
          Next
        Else
          Exit Sub
        End If
      Else
        Dim total As Double = Me.ReadTotalAmount(MyCell)

        ' Update the property rules settings 
        For Each rule As Cydalio.Olap.Data.IconSetFormattingRule In TryCast(Me.GetRowsEditor.Cells(MyCell.Node.RowIndex).FormattingIconSetRules, System.Collections.Generic.List(Of Cydalio.Olap.Data.IconSetFormattingRule))
          If rule.Type = Cydalio.Olap.Data.IconSetsRuleTypeEnum.Number Then
            ' When PercentageIndex is 0 the cell's Value2 is compared. When it is above 0, the
            ' cell's own Value1 is compared instead.
            If (CType(MyCell, Cydalio.Olap.Data.IconSetCell).PercentageIndex = 0 AndAlso MyCell.Value2 > rule.Value1) OrElse (CType(MyCell, Cydalio.Olap.Data.IconSetCell).PercentageIndex > 0 AndAlso CType(MyCell, Cydalio.Olap.Data.IconSetCell).Value1 > rule.Value1) Then
              SetDataBarCellIcon(MyCell, rule.Index, Program.XMLProperties.DataBarIndex(Me.GetRowsEditor.Cells(MyCell.Node.RowIndex).FormattingIconSetRules, rule))
              Exit For
            ElseIf (CType(MyCell, Cydalio.Olap.Data.IconSetCell).PercentageIndex = 0 AndAlso MyCell.Value2 >= rule.Value1) OrElse (CType(MyCell, Cydalio.Olap.Data.IconSetCell).PercentageIndex > 0 AndAlso CType(MyCell, Cydalio.Olap.Data.IconSetCell).Value1 >= rule.Value1) Then
              Exit For
            End If
          Else
            ' Same split as above, but with PercentageValue standing in for Value2 when
            ' PercentageIndex is above 0.
            If (CType(MyCell, Cydalio.Olap.Data.IconSetCell).PercentageIndex = 0 AndAlso MyCell.Value2 > rule.Value1 * total * 0.01) OrElse (CType(MyCell, Cydalio.Olap.Data.IconSetCell).PercentageIndex > 0 AndAlso CType(MyCell, Cydalio.Olap.Data.IconSetCell).PercentageValue > rule.Value1 * total * 0.01) Then
              SetDataBarCellIcon(MyCell, rule.Index, Program.XMLProperties.DataBarIndex(Me.GetRowsEditor.Cells(MyCell.Node.RowIndex).FormattingIconSetRules, rule))
              Exit For
            ElseIf (CType(MyCell, Cydalio.Olap.Data.IconSetCell).PercentageIndex = 0 AndAlso MyCell.Value2 >= rule.Value1 * total * 0.01) OrElse (CType(MyCell, Cydalio.Olap.Data.IconSetCell).PercentageIndex > 0 AndAlso CType(MyCell, Cydalio.Olap.Data.IconSetCell).PercentageValue >= rule.Value1 * total * 0.01) Then
              Exit For
            End If
          End If
        Next
      End If
    Else
      ' Last-row cells are skipped when only the columns axis is requested.
      If MyPivotAxisIndex = Cydalio.Olap.Data.PivotAxisIndex.OnColumnsAxis Then
        Exit Sub
      End If

      'Supports rule by percentage -- here columns axis case only
      If CType(MyCell, Cydalio.Olap.Data.IconSetCell).IsPercentage Then
        Dim total As Double = Me.ReadTotalAmount(MyCell)

        ' Update the property rules settings 
        For Each rule As Cydalio.Olap.Data.IconSetFormattingRule In TryCast(Me.GetRowsEditor.Cells(MyCell.Node.RowIndex).FormattingIconSetRules, System.Collections.Generic.List(Of Cydalio.Olap.Data.IconSetFormattingRule))
          If rule.Type = Cydalio.Olap.Data.IconSetsRuleTypeEnum.Number Then
            ' This comparison uses >=, so a value equal to the rule value also receives the icon.
            If MyCell.Value2 >= rule.Value1 Then
              Me.SetDataBarCellIcon(MyCell, rule.Index, Program.XMLProperties.DataBarIndex(Me.GetRowsEditor.Cells(MyCell.Node.RowIndex).FormattingIconSetRules, rule))
              Exit For
            ElseIf MyCell.Value2 > rule.Value1 Then
              Exit For
            End If
          Else
            ' As in the other percentage loop, a match here does not stop the scan.
            If MyCell.Value2 >= rule.Value1 * total * 0.01 Then
              Me.SetDataBarCellIcon(MyCell, rule.Index, Program.XMLProperties.DataBarIndex(Me.GetRowsEditor.Cells(MyCell.Node.RowIndex).FormattingIconSetRules, rule))
            ElseIf MyCell.Value2 > rule.Value1 * total * 0.01 Then
              Exit For
            End If
          End If
        Next
      Else
        Dim total As Double = Me.ReadTotalAmount(MyCell)

        'Columns or rows axis Percentage override here -- < not supported >
        ' Update the property rules settings 
        For Each rule As Cydalio.Olap.Data.IconSetFormattingRule In TryCast(Me.GetRowsEditor.Cells(MyCell.Node.RowIndex).FormattingIconSetRules, System.Collections.Generic.List(Of Cydalio.Olap.Data.IconSetFormattingRule))
          If rule.Type = Cydalio.Olap.Data.IconSetsRuleTypeEnum.Number Then
            ' If PercentageValue reaches Value1, the icon is set and the scan stops. Otherwise, if
            ' Value2 exceeds Value1, the icon is set and later rules may still replace it.
            If CType(MyCell, Cydalio.Olap.Data.IconSetCell).PercentageValue >= rule.Value1 Then
              Me.SetDataBarCellIcon(MyCell, rule.Index, Program.XMLProperties.DataBarIndex(Me.GetRowsEditor.Cells(MyCell.Node.RowIndex).FormattingIconSetRules, rule))
              Exit For
            ElseIf MyCell.Value2 > rule.Value1 Then
              Me.SetDataBarCellIcon(MyCell, rule.Index, Program.XMLProperties.DataBarIndex(Me.GetRowsEditor.Cells(MyCell.Node.RowIndex).FormattingIconSetRules, rule))
            End If
          Else
            ' This gate scales rule.Value2, not Value1. For example, a total of 1000 with Value2
            ' of 10 requires the cell to exceed 100.
            If MyCell.Value2 > rule.Value2 * total * 0.01 Then
              If rule.Type = Cydalio.Olap.Data.IconSetsRuleTypeEnum.Number Then
                If CType(MyCell, Cydalio.Olap.Data.IconSetCell).PercentageValue >= rule.Value1 Then
                  Exit For
                ElseIf MyCell.Value2 > rule.Value1 Then
                  Me.SetCellIcon(CType(MyCell, Cydalio.Olap.Data.IconSetCell), rule.Index, Me.Program.XMLProperties.DataBarIndex(Me.GetRowsEditor.Cells(MyCell.Node.RowIndex).FormattingIconSetRules, rule))
                  Exit For
                End If
              Else
                ' Continuing that example with Value1 of 30, a cell of 400 ends the scan without
                ' an icon. A cell of 150 gets SetCellIcon rather than a data bar.
                If MyCell.Value2 >= total * rule.Value1 * 0.01 Then
                  Exit For
                Else
                  Me.SetCellIcon(CType(MyCell, Cydalio.Olap.Data.IconSetCell), rule.Index, Me.Program.XMLProperties.DataBarIndex(Me.GetRowsEditor.Cells(MyCell.Node.RowIndex).FormattingIconSetRules, rule))
                End If
              End If
            End If
          End If
        Next
      End If
    End If
  End Sub

#End Region

End Class
