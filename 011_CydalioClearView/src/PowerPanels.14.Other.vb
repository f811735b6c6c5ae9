' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerPanels.14.vb.

Imports Cydalio.Common
Imports Cydalio.Common.Windows.Forms
Imports C1.Win.C1Chart
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports Cydalio.Olap.Data
Imports Cydalio.DBServer
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerPanels

    Private Sub OnDistributionSelectedMeasure(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim MyLabelRibbonLabel As String
        Dim MyDistributionAnalysis As IDistributionAnalysis
        Dim MyEditRibbonButton As C1.Win.C1Ribbon.RibbonButton
        Dim MyAlreadyExist As Boolean
        Dim MyMenu As C1.Win.C1Ribbon.RibbonMenu
        Dim MyPivotMeasure As PivotMeasure
        Dim MyPivotMeasures As PivotMeasures
        Dim MyPivotTable As PivotTable
        Dim MyRemoveRibbonButton As C1.Win.C1Ribbon.RibbonButton
        Dim MyIsNewDistribution As Boolean
        Dim MyDialogSelectPivotMeasure As DialogSelectPivotMeasure
        Dim MyRibbonItem As C1.Win.C1Ribbon.RibbonItem
        Dim MyEnumerator As System.Collections.IEnumerator

        MyPivotTable = Me.PivotTable

        If MyPivotTable Is Nothing Then Exit Sub

        If MyPivotTable.PivotData.PivotMeasures Is Nothing Then Exit Sub

        If MyPivotTable.PivotData.PivotMeasures.Count <= 0 Then Exit Sub

        MyPivotMeasures = CType(MyPivotTable.PivotData.PivotMeasures.Clone, PivotMeasures)

        If MyPivotMeasures Is Nothing Then Exit Sub

        If MyPivotMeasures.Count <= 0 Then Exit Sub

        MyPivotMeasure = Nothing

        MyDialogSelectPivotMeasure = New DialogSelectPivotMeasure(Me.ColorSchema)

        Try

            Call MyDialogSelectPivotMeasure.Initialise(Me.ImageList16, MyPivotMeasures)

            MyDialogSelectPivotMeasure.ShowDialog(Me)

            If MyDialogSelectPivotMeasure.DialogOk Then

                MyPivotMeasure = MyDialogSelectPivotMeasure.PivotMeasure

            End If

        Finally

            If Not MyDialogSelectPivotMeasure Is Nothing Then
                MyDialogSelectPivotMeasure.Dispose()
            End If

        End Try

        If MyPivotMeasure Is Nothing Then Exit Sub

        MyLabelRibbonLabel = MyPivotMeasure.Caption

        ' Captions longer than 20 characters are cut for the button. A 25-character caption shows
        ' its first 20 characters plus "...". The menu entry below keeps the full caption.
        If Len(MyLabelRibbonLabel) > 20 Then

            RSBDistributionSelected.Text = MyLabelRibbonLabel.Substring(0, System.Math.Min(20, Len(MyLabelRibbonLabel))) & "..."

        Else

            RSBDistributionSelected.Text = MyPivotMeasure.Caption

        End If

        RSBDistributionSelected.Tag = MyPivotMeasure

        ' Statistics are prepared before the analysis is created from them. Both steps run only
        ' when the measure has no statistics yet.
        If MyPivotMeasure.DescriptiveStatistics Is Nothing Then

            MyPivotTable.PrepareDescriptiveStatistics(MyPivotMeasure)

            MyPivotMeasure.CreateDistributionAnalysis()

        End If

        ' This flag is read after the creation step above and passed to SetDistributionAnalysis.
        MyIsNewDistribution = Not MyPivotMeasure.IsDistributionDefined

        MyDistributionAnalysis = DirectCast(MyPivotMeasure.DistributionAnalysis, IDistributionAnalysis)

        If MyDistributionAnalysis Is Nothing Then Exit Sub

        Call Me.SetDistributionAnalysis(MyDistributionAnalysis, MyIsNewDistribution)

        MyAlreadyExist = False

        If RSBDistributionSelected.Items.Count > 0 Then

            Try

                MyEnumerator = RSBDistributionSelected.Items.GetEnumerator

                While MyEnumerator.MoveNext

                    MyRibbonItem = CType(MyEnumerator.Current, C1.Win.C1Ribbon.RibbonItem)

                    ' The exact-type check skips the header label and anything not tagged with a
                    ' PivotMeasure. Entries are matched by the measure's UniqueName, not by object
                    ' identity.
                    If Not MyRibbonItem.Tag Is Nothing AndAlso MyRibbonItem.Tag.GetType Is GetType(PivotMeasure) Then

                        If String.Equals(DirectCast(MyRibbonItem.Tag, PivotMeasure).Measure.UniqueName, MyPivotMeasure.Measure.UniqueName) Then
                            MyAlreadyExist = True
                            Exit While
                        End If

                    End If

                End While

            Finally

                If TypeOf MyEnumerator Is IDisposable Then
                    DirectCast(MyEnumerator, IDisposable).Dispose()
                End If

            End Try

        End If

        ' A measure already listed still becomes the selected one and gets its analysis set above,
        ' but no second menu entry is added.
        If MyAlreadyExist = True Then Exit Sub

        ' The header label is added only when the list is empty, so it always stays the first
        ' item.
        If RSBDistributionSelected.Items.Count = 0 Then

            RSBDistributionSelected.Items.Add(New C1.Win.C1Ribbon.RibbonLabel("Remove/Edit"))

        End If

        MyMenu = New C1.Win.C1Ribbon.RibbonMenu
        ' The Edit and Remove handlers find their measure through the Tag.
        MyMenu.Tag = MyPivotMeasure
        MyMenu.Text = MyLabelRibbonLabel
        MyMenu.SmallImage = Me.ImageList16.Images(77)

        MyEditRibbonButton = New C1.Win.C1Ribbon.RibbonButton(My.Resources.Edit)
        MyEditRibbonButton.Tag = MyPivotMeasure

        AddHandler MyEditRibbonButton.Click, AddressOf OnEditDistribution

        MyMenu.Items.Add(MyEditRibbonButton)

        MyRemoveRibbonButton = New C1.Win.C1Ribbon.RibbonButton(My.Resources.Remove)
        MyRemoveRibbonButton.SmallImage = Me.ImageList16.Images(7)
        MyRemoveRibbonButton.Tag = MyPivotMeasure

        AddHandler MyRemoveRibbonButton.Click, AddressOf OnRemoveDistribution

        MyMenu.Items.Add(MyRemoveRibbonButton)

        RSBDistributionSelected.Items.Add(MyMenu)

        Call Me.SetDistributionButtons()

    End Sub

End Class
