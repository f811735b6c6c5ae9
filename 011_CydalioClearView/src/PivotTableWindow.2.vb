' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar, Cydalio.Common.IColorSchema, Cydalio.Common.ILocalization, Cydalio.Common.ISuperToolTip, Cydalio.Common.IImageList, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents

#Region "Private RibbonButtons"
#End Region

    ''' <summary>
    ''' Rebuilds the conditional-format menu, one submenu per measure that has exceptions. The
    ''' dimension guard reads the window's own PivotTable, while everything after it works on the
    ''' MyPivotTable argument.
    ''' </summary>
    Private Sub InitialiseConditionalMenus(ByVal MyPivotTable As Cydalio.Win.OLAP.PivotTable)
        Dim TempMeasure As Olap.Data.PivotMeasure = Nothing
        If Not Me.PivotTable.HasDimension() Then Exit Sub
        SetMetadataProgress()

        'Clear
        Me.RBConditionalFormats.Items.Clear()
        ' Every format, segmentation and calculation control is reset first, so a table with no
        ' qualifying measures leaves them disabled and the caption at "(none)".
        Me.RBFormatEdit.Enabled = False
        Me.RBFormatRemove.Enabled = False
        Me.RBSegmentation.Items.Clear()
        Me.RBGroupSegment.Items.Clear()
        Me.RBNewCalcMeasure.Items.Clear()
        Me.RBNewCalcMember.Enabled = False
        Me.RBSegmentation.Enabled = False
        Me.RBGroupSegment.Enabled = False
        Me.RBNewCalcMeasure.Enabled = False
        Me.RBFormatEdit.Tag = Nothing
        Me.RBFormatAdd.Enabled = False
        Me.RBFormatClear.Enabled = False
        Me.RBConditionalFormats.Text = "(none)"
        Me.RBConditionalFormats.Tag = Nothing

        ' These exits come after the reset, so a missing or empty measure list still leaves the
        ' cleared menu state.
        If MyPivotTable Is Nothing Then Exit Sub
        If MyPivotTable.PivotMeasures Is Nothing Then Exit Sub
        If MyPivotTable.PivotMeasures.Count <= 0 Then Exit Sub

        ' The loop runs over the object returned by Clone, and each button Tag refers to an item
        ' from that result.
        Dim Measures As Olap.Data.PivotMeasures = CType(MyPivotTable.PivotMeasures.Clone(), Olap.Data.PivotMeasures)
        If Measures Is Nothing Then Exit Sub

        Dim CalculationsMenu As C1.Win.C1Ribbon.RibbonMenu = Nothing
        Dim ColumnMenu As C1.Win.C1Ribbon.RibbonButton = Nothing
        Dim RemoveButton As C1.Win.C1Ribbon.RibbonButton = Nothing
        For Each AMeasure As Olap.Data.PivotMeasure In Measures
            If AMeasure.HasExceptions Then
                Dim HeaderText As String = AMeasure.FieldDescription
                ' For example, a 25-character description shows as its first 20 characters plus
                ' "...". The caption is overwritten on each match, so it ends on the last such
                ' measure, while the submenu keeps the full text.
                If HeaderText.Length > 20 Then
                    Me.RBConditionalFormats.Text = HeaderText.Substring(0, Math.Min(20, HeaderText.Length)) & "..."
                Else
                    Me.RBConditionalFormats.Text = AMeasure.FieldDescription
                End If
                ' The "Remove/Edit" label is added once, before the first submenu.
                If Me.RBConditionalFormats.Items.Count = 0 Then
                    Me.RBConditionalFormats.Items.Add(New C1.Win.C1Ribbon.RibbonLabel("Remove/Edit"))
                End If
                CalculationsMenu = New C1.Win.C1Ribbon.RibbonMenu()
                CalculationsMenu.Text = HeaderText
                CalculationsMenu.SmallImage = Me.ImageList16.Images(75)
                ColumnMenu = New C1.Win.C1Ribbon.RibbonButton(ClearImages.AddCurve16)
                ' The click handlers find the measure through the button's Tag.
                ColumnMenu.Tag = AMeasure
                AddHandler ColumnMenu.Click, AddressOf OnEditException
                CalculationsMenu.Items.Add(ColumnMenu)
                RemoveButton = New C1.Win.C1Ribbon.RibbonButton(ClearImages.Delete16)
                RemoveButton.SmallImage = Me.ImageList16.Images(7)
                RemoveButton.Tag = AMeasure
                AddHandler RemoveButton.Click, AddressOf OnRemoveException
                CalculationsMenu.Items.Add(RemoveButton)
                Me.RBConditionalFormats.Items.Add(CalculationsMenu)
                ' The first qualifying measure is remembered for selection, even though the
                ' caption shows the last one.
                If TempMeasure Is Nothing Then
                    TempMeasure = AMeasure
                End If
            End If
        Next

        If TempMeasure Is Nothing Then Exit Sub
        SelectConditionalMeasure(TempMeasure)
    End Sub

End Class
