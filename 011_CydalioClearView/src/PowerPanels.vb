' Fills the conditional-formatting ribbon controls from the measures of a pivot table. The routine
' first hides and empties each related split button, menu and button. It then exits if the pivot
' table, its data or its measures are missing. Each measure with an exception defined gets a
' submenu whose edit and remove buttons carry that measure in Tag and send clicks to
' OnEditException and OnRemoveException. One measure is then passed to SetConditionalMeasure,
' preferring exception measures, then image measures, then rank measures.
Imports Cydalio.ClearView.PowerPanels
Imports Cydalio.Win.OLAP.PivotTable
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.PivotTableDesigner
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP.Common
Imports Cydalio.BIAnalysis.Segmentation
Imports C1.Win.C1Chart

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents,
                Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents, IPowerPanel,
                Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, ISQLTableEvents


    ''' <summary>
    ''' Rebuilds the menus on every call, but does nothing while the selected-measure group is
    ''' hidden, so the old controls stay as they were.
    ''' </summary>
    Private Sub InitialiseConditionalMenus(ByVal MyPivotTable As PivotTable)

        Dim MyMeasure As Olap.Data.PivotMeasure

        Dim MyMeasures As Olap.Data.PivotMeasures

        Dim MyCaption As String

        Dim MyEditButton As C1.Win.C1Ribbon.RibbonButton

        Dim MyMenu As C1.Win.C1Ribbon.RibbonMenu

        Dim MyRemoveButton As C1.Win.C1Ribbon.RibbonButton

        If (Not RGConditionalSelectedMeasure.Visible) Then Exit Sub

        InitialiseFormatMenus()

        ' The reset runs before the null checks, so a missing pivot table still leaves the
        ' controls cleared and the caption showing (none).
        RSBConditionalMeasure.Items.Clear()
        RBFormatEdit.Visible = False
        RBFormatRemove.Visible = False

        RMFormatColors.Items.Clear()
        RMFormatIcons.Items.Clear()
        RMFormatBars.Items.Clear()

        RSFormat.Visible = False
        RMFormatColors.Visible = False
        RMFormatIcons.Visible = False
        RMFormatBars.Visible = False

        RBFormatEdit.Tag = Nothing
        RBFormatClear.Visible = False
        RBFormatApply.Visible = False

        RSBConditionalMeasure.Text = "(none)"
        RSBConditionalMeasure.Tag = Nothing

        If (MyPivotTable Is Nothing) Then Exit Sub

        If (MyPivotTable.PivotData Is Nothing) Then Exit Sub

        If (MyPivotTable.MeasureCount <= 0) Then Exit Sub

        MyMeasures = MyPivotTable.PivotData.PivotMeasures

        If (MyMeasures Is Nothing) Then Exit Sub

        MyMeasure = Nothing

        For Each TempMeasure As Olap.Data.PivotMeasure In MyMeasures
            If (TempMeasure.IsExceptionDefined) Then

                MyCaption = TempMeasure.Caption

                ' Captions over 20 characters are cut: a 25-character caption shows its first 20
                ' characters plus "...", while the submenu keeps the full text. Each matching
                ' measure overwrites this text.
                If (Len(MyCaption) > 20) Then
                    RSBConditionalMeasure.Text = MyCaption.Substring(0, Math.Min(20, Len(MyCaption))) & "..."
                Else
                    RSBConditionalMeasure.Text = TempMeasure.Caption
                End If

                ' The header label is added only once, before the first submenu.
                If (RSBConditionalMeasure.Items.Count = 0) Then
                    RSBConditionalMeasure.Items.Add(New C1.Win.C1Ribbon.RibbonLabel("Remove/Edit"))
                End If

                MyMenu = New C1.Win.C1Ribbon.RibbonMenu()
                MyMenu.Text = MyCaption
                MyMenu.SmallImage = ImageList16.Images(77)

                MyEditButton = New C1.Win.C1Ribbon.RibbonButton("")
                MyEditButton.Tag = TempMeasure
                AddHandler MyEditButton.Click, AddressOf OnEditException
                MyMenu.Items.Add(MyEditButton)

                MyRemoveButton = New C1.Win.C1Ribbon.RibbonButton("")
                MyRemoveButton.SmallImage = ImageList16.Images(7)
                MyRemoveButton.Tag = TempMeasure
                AddHandler MyRemoveButton.Click, AddressOf OnRemoveException
                MyMenu.Items.Add(MyRemoveButton)

                RSBConditionalMeasure.Items.Add(MyMenu)

                ' The first exception measure found is the one selected.
                If (MyMeasure Is Nothing) Then MyMeasure = TempMeasure
            End If
        Next

        If (MyMeasure IsNot Nothing) Then SetConditionalMeasure(MyMeasure)

        ' This fallback runs only when no exception measure exists. The first image measure is
        ' passed to SetConditionalMeasure once for each image measure found.
        If (MyMeasure Is Nothing) Then
            For Each TempMeasure As Olap.Data.PivotMeasure In MyMeasures
                If (TempMeasure.IsImageMeasure) Then
                    If (MyMeasure Is Nothing) Then MyMeasure = TempMeasure
                    SetConditionalMeasure(MyMeasure)
                End If
            Next
        End If

        ' The last fallback follows the same pattern for rank measures; if none match, no measure
        ' is set.
        If (MyMeasure Is Nothing) Then
            For Each TempMeasure As Olap.Data.PivotMeasure In MyMeasures
                If (TempMeasure.IsRankMeasure) Then
                    If (MyMeasure Is Nothing) Then MyMeasure = TempMeasure
                    SetConditionalMeasure(MyMeasure)
                End If
            Next
        End If

    End Sub
End Class
