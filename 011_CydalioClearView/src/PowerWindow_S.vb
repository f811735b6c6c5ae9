' Lets the user choose a measure for segmentation from the ribbon and records it as an entry in
' the RSBSegSelectedMeasure dropdown. When a pivot table is present, its measures are offered in a
' selection dialog; the chosen measure gets descriptive statistics prepared if it has none, and
' its segmentation is passed to SetSegmentation. When there is no pivot table, the current
' segmentation's measure is used instead, and the segmentation explorer is then shown and
' initialised. In both cases the caption, possibly shortened, becomes the button text, and a
' submenu with Edit and Remove buttons is appended unless one already exists for that measure
' name.
Imports C1.Win.C1Ribbon

Partial Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Segmentation "

    ''' <summary>
    ''' Select Case True tests the cases in order, so the Segmentation branch runs only when
    ''' PivotTable is Nothing.
    ''' </summary>
    Private Sub OnSegmentationSelectedMeasure(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Select Case True
            Case Me.PivotTable IsNot Nothing
                Dim _PivotTable As Win.OLAP.PivotTable = CType(Me.PivotTable, Win.OLAP.PivotTable)
                If (_PivotTable Is Nothing) Then Exit Sub
                If (_PivotTable.Measures Is Nothing) Then Exit Sub
                If _PivotTable.Measures.Count <= 0 Then Exit Sub
                ' The dialog gets the result of Clone rather than the table's own Measures
                ' collection.
                Dim PivotMeasures As Olap.Data.PivotMeasures = CType(_PivotTable.Measures.Clone, Olap.Data.PivotMeasures)
                If (PivotMeasures Is Nothing) Then Exit Sub
                If PivotMeasures.Count <= 0 Then Exit Sub

                Dim SelectedPivotMeasure As Olap.Data.PivotMeasure = Nothing
                Using _DialogSelectPivotMeasure As New DialogSelectPivotMeasure(Me.CurrentCube)
                    _DialogSelectPivotMeasure.Initialise(Me.MainImageList, PivotMeasures)
                    _DialogSelectPivotMeasure.ShowDialog(Me)
                    ' The selection is read only when DialogOk is set; on cancel
                    ' SelectedPivotMeasure stays Nothing and the exit below leaves the ribbon
                    ' unchanged.
                    If _DialogSelectPivotMeasure.DialogOk Then
                        SelectedPivotMeasure = CType(_DialogSelectPivotMeasure.SelectedPivotMeasure, Olap.Data.PivotMeasure)
                    End If
                End Using
                If SelectedPivotMeasure Is Nothing Then Exit Sub

                Dim SelectedMeasureName As String = CStr(SelectedPivotMeasure.Caption)
                ' Captions over 20 characters are cut to their first 20 and "..." is appended, so
                ' a 25-character caption is shown as 23 characters.
                Dim IsLonglabel As Boolean = (SelectedMeasureName.Length > 20)
                If IsLonglabel Then
                    Me.RSBSegSelectedMeasure.Text = SelectedMeasureName.Substring(0, Math.Min(20, SelectedMeasureName.Length)) & "..."
                Else
                    Me.RSBSegSelectedMeasure.Text = SelectedPivotMeasure.Caption
                End If
                ' The Tag keeps the whole measure object, not just the shortened text.
                Me.RSBSegSelectedMeasure.Tag = SelectedPivotMeasure

                ' Statistics are prepared and initialised only when missing, so reselecting the
                ' same measure reuses them.
                If SelectedPivotMeasure.DescriptiveStatistics Is Nothing Then
                    _PivotTable.PrepareDescriptiveStatistics(SelectedPivotMeasure)
                    SelectedPivotMeasure.InitialiseStatistics()
                End If

                ' MustCalculate is read before SetSegmentation runs and is True when the measure
                ' is not yet calculated.
                Dim MustCalculate As Boolean = Not SelectedPivotMeasure.IsCalculated
                Dim _Segmentation As Olap.Data.Segmentation = CType(SelectedPivotMeasure.Segmentation, Olap.Data.Segmentation)
                ' Exiting here still leaves the button text and Tag set above, but adds no menu
                ' entry.
                If (_Segmentation Is Nothing) Then Exit Sub
                Me.SetSegmentation(_Segmentation, MustCalculate)

                Dim FoundSegmentationMeasure As Boolean = False
                If Me.RSBSegSelectedMeasure.Items.Count > 0 Then
                    For Each _RibbonItem As C1.Win.C1Ribbon.RibbonItem In Me.RSBSegSelectedMeasure.Items
                        ' Only items whose Tag is exactly a PivotMeasure are compared, so the
                        ' "Remove/Edit" label is skipped; names are uppercased, so the match
                        ' ignores case.
                        If _RibbonItem.Tag IsNot Nothing AndAlso _RibbonItem.Tag.GetType Is GetType(Olap.Data.PivotMeasure) Then
                            If String.Equals(CType(_RibbonItem.Tag, Olap.Data.PivotMeasure).Name.ToUpper, SelectedPivotMeasure.Name.ToUpper) Then
                                FoundSegmentationMeasure = True
                                Exit For
                            End If
                        End If
                    Next
                End If
                If FoundSegmentationMeasure Then Exit Sub

                ' The header label is added only before the first submenu, so it stays first in
                ' the list.
                If Me.RSBSegSelectedMeasure.Items.Count = 0 Then
                    Me.RSBSegSelectedMeasure.Items.Add(New RibbonLabel("Remove/Edit"))
                End If

                ' The submenu shows the full caption, not the shortened button text.
                Dim RibbonMenu2 As New C1.Win.C1Ribbon.RibbonMenu
                RibbonMenu2.Tag = SelectedPivotMeasure
                RibbonMenu2.Text = SelectedMeasureName
                RibbonMenu2.SmallImage = Me.MainImageList.Images(77)

                Dim _RibbonButton As RibbonButton = New RibbonButton("Edit...")
                _RibbonButton.Tag = SelectedPivotMeasure
                ' Edit and Remove both carry the measure in their Tag, so the shared handlers can
                ' tell which measure was clicked.
                AddHandler _RibbonButton.Click, AddressOf OnEditSelectedSegmentation
                RibbonMenu2.Items.Add(_RibbonButton)

                _RibbonButton = New RibbonButton("Remove")
                _RibbonButton.SmallImage = Me.MainImageList.Images(7)
                _RibbonButton.Tag = SelectedPivotMeasure
                AddHandler _RibbonButton.Click, AddressOf OnRemoveSelectedSegmentation
                RibbonMenu2.Items.Add(_RibbonButton)

                Me.RSBSegSelectedMeasure.Items.Add(RibbonMenu2)

            Case Me.Segmentation IsNot Nothing
                Dim SegmentationMeasure As Olap.Data.PivotMeasure = CType(Me.Segmentation.Measure, Olap.Data.PivotMeasure)
                ' Only a measure already marked as segmented is added; otherwise nothing changes.
                If Not SegmentationMeasure.IsSegmented Then Exit Sub

                Dim SelectedMeasureName As String = CStr(SegmentationMeasure.Caption)
                Dim IsLonglabel As Boolean = (SelectedMeasureName.Length > 20)
                If IsLonglabel Then
                    Me.RSBSegSelectedMeasure.Text = SelectedMeasureName.Substring(0, Math.Min(20, SelectedMeasureName.Length)) & "..."
                Else
                    Me.RSBSegSelectedMeasure.Text = SegmentationMeasure.Caption
                End If
                ' From here this branch repeats the pivot branch's label, duplicate check and
                ' submenu steps using the segmentation's measure.
                Me.RSBSegSelectedMeasure.Tag = SegmentationMeasure

                Dim FoundSegmentationMeasure As Boolean = False
                If Me.RSBSegSelectedMeasure.Items.Count > 0 Then
                    For Each _RibbonItem As C1.Win.C1Ribbon.RibbonItem In Me.RSBSegSelectedMeasure.Items
                        If _RibbonItem.Tag IsNot Nothing AndAlso _RibbonItem.Tag.GetType Is GetType(Olap.Data.PivotMeasure) Then
                            If String.Equals(CType(_RibbonItem.Tag, Olap.Data.PivotMeasure).Name.ToUpper, SegmentationMeasure.Name.ToUpper) Then
                                FoundSegmentationMeasure = True
                                Exit For
                            End If
                        End If
                    Next
                End If
                If FoundSegmentationMeasure Then Exit Sub

                If Me.RSBSegSelectedMeasure.Items.Count = 0 Then
                    Me.RSBSegSelectedMeasure.Items.Add(New RibbonLabel("Remove/Edit"))
                End If

                Dim RibbonMenu2 As New C1.Win.C1Ribbon.RibbonMenu
                RibbonMenu2.Tag = SegmentationMeasure
                RibbonMenu2.Text = SelectedMeasureName
                RibbonMenu2.SmallImage = Me.MainImageList.Images(77)

                Dim _RibbonButton As RibbonButton = New RibbonButton("Edit...")
                _RibbonButton.Tag = SegmentationMeasure
                AddHandler _RibbonButton.Click, AddressOf OnEditSelectedSegmentation
                RibbonMenu2.Items.Add(_RibbonButton)

                _RibbonButton = New RibbonButton("Remove")
                _RibbonButton.SmallImage = Me.MainImageList.Images(7)
                _RibbonButton.Tag = SegmentationMeasure
                AddHandler _RibbonButton.Click, AddressOf OnRemoveSelectedSegmentation
                RibbonMenu2.Items.Add(_RibbonButton)

                Me.RSBSegSelectedMeasure.Items.Add(RibbonMenu2)

                ' Unlike the pivot branch, this branch also opens the segmentation explorer and
                ' selects its first tab.
                Me.OnRBExplorerSegmentation(Nothing, System.EventArgs.Empty)
                Me.SegmentationExplorer.TabControl.SelectedIndex = 0
                Dim _Segmentation As Olap.Data.Segmentation = CType(SegmentationMeasure.Segmentation, Olap.Data.Segmentation)
                ' The explorer's Source is cast to SegSimulationSource, so it must be of that type
                ' here, and is given the measure's segmentation.
                CType(Me.SegmentationExplorer.Source, SegSimulationSource).InitialiseControlState(_Segmentation, True)
        End Select
    End Sub

    Private Sub OnRBExplorerSegmentation(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        ' The explorer is made visible first, then the dock is asked to bring it forward.
        If Not Me.SegmentationExplorer.Visible Then
            Me.SegmentationExplorer.Visible = True
        End If
        Me.ExplorersDock.ShowExplorer(Me.SegmentationExplorer)
    End Sub

#End Region

End Class
