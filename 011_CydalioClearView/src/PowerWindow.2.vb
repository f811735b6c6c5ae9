' Builds the ribbon's conditional-format drop-down for the given pivot table.
' InitialiseConditionalMenus first clears the selection and returns every related ribbon item to
' an empty, disabled state. It then stops early when there is nothing to show. Otherwise it walks
' the measures of the table's conditional formats and, for each one that has a format, adds a
' submenu whose edit and remove buttons carry that measure in their Tag for the OnEditException
' and OnRemoveException handlers. The first such measure is then passed to SetConditionalMeasure.
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Ribbon

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements IStatusBar
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IPivotGraph3DEvents
    Implements Cydalio.Win.OLAP.IPivotGraphEvents
    Implements ISmartPanel
    Implements IExplorers
    Implements Cydalio.Common.ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects
    Implements Cydalio.Common.IImageList
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.IColorSchema

    ''' <summary>
    ''' Callers may pass Nothing; the ribbon is still reset, so the menus end up cleared.
    ''' </summary>
    Private Sub InitialiseConditionalMenus(ByVal MyPivotTable As Cydalio.Win.OLAP.PivotTable)

        Dim MyMeasure As PivotMeasure
        Dim MyMeasures As PivotMeasures
        Dim MyOriginalMeasure As PivotMeasure

        Dim MyMenu As C1.Win.C1Ribbon.RibbonMenu

        Dim RBEdit As C1.Win.C1Ribbon.RibbonButton
        Dim RBRemove As C1.Win.C1Ribbon.RibbonButton

        Dim MyTitle As String

        ' When the conditional group is hidden, nothing is touched, so its items keep whatever
        ' state they last had.
        If Not RBGroupConditional.Visible Then
            Exit Sub
        End If

        ClearConditionalSelection()

        ' reset all conditional format related ribbon items
        RBConditional.Items.Clear()
        RBRibbonConditional.Enabled = False
        RBFormatRemove.Enabled = False
        RBConditionalEdit.Items.Clear()
        RBConditionalRemove.Items.Clear()
        RBRibbonConditionalEdit.Items.Clear()
        RBNullFormat.Enabled = False
        RBConditionalEdit.Enabled = False
        RBConditionalRemove.Enabled = False
        RBRibbonConditionalEdit.Enabled = False
        RBRibbonConditional.Tag = Nothing
        RBRibbonFormatNullFormat.Enabled = False
        RBRibbonFormatRemove.Enabled = False
        RBConditional.Text = "(none)"
        RBConditional.Tag = Nothing

        ' Each guard below leaves the reset state in place: no table, no format collection or a
        ' count of zero all leave "(none)" showing.
        If MyPivotTable Is Nothing Then
            Exit Sub
        End If

        If MyPivotTable.ConditionalFormats Is Nothing Then
            Exit Sub
        End If

        If MyPivotTable.ConditionalFormats.Count <= 0 Then
            Exit Sub
        End If

        MyMeasures = CType(MyPivotTable.ConditionalFormats.Measures, PivotMeasures)

        If MyMeasures Is Nothing Then
            Exit Sub
        End If

        MyOriginalMeasure = Nothing

        For Each MyMeasure In MyMeasures

            If MyMeasure.HasConditionalFormat = True Then

                ' The submenu shows the full name; only the drop-down caption is shortened.
                ' Because the caption is written on every match, it ends up showing the last
                ' measure that has a format.
                MyTitle = CStr(MyMeasure.Name)

                ' shorten title if necessary for display purposes
                If MyTitle.Length > 20 Then
                    ' A 25-character name becomes its first 20 characters plus "...", 23 in all; a
                    ' 20-character name is shown whole.
                    RBConditional.Text = MyTitle.Substring(0, Math.Min(20, MyTitle.Length)) & "..."
                Else
                    RBConditional.Text = MyMeasure.Name
                End If

                ' The header label is added only once, before the first submenu.
                If RBConditional.Items.Count = 0 Then
                    RBConditional.Items.Add(New RibbonLabel("Remove/Edit"))
                End If

                ' do the sub menu items
                MyMenu = New C1.Win.C1Ribbon.RibbonMenu()
                MyMenu.Text = MyTitle
                MyMenu.SmallImage = Me.ImageList16.Images(77)

                RBEdit = New C1.Win.C1Ribbon.RibbonButton(CStr(ConditionalEditText()))
                ' The Tag is how the click handler knows which measure to edit or remove.
                RBEdit.Tag = MyMeasure
                AddHandler RBEdit.Click, AddressOf OnEditException
                MyMenu.Items.Add(RBEdit)

                RBRemove = New C1.Win.C1Ribbon.RibbonButton(CStr(ConditionalRemoveText()))
                RBRemove.SmallImage = Me.ImageList16.Images(7)
                RBRemove.Tag = MyMeasure
                AddHandler RBRemove.Click, AddressOf OnRemoveException
                MyMenu.Items.Add(RBRemove)

                RBConditional.Items.Add(MyMenu)

                ' Only the first formatted measure is kept, so it becomes the initial selection.
                If MyOriginalMeasure Is Nothing Then
                    MyOriginalMeasure = MyMeasure
                End If

            End If

        Next ' mymeasure

        If Not (MyOriginalMeasure Is Nothing) Then
            SetConditionalMeasure(MyOriginalMeasure)
        End If

    End Sub

End Class
