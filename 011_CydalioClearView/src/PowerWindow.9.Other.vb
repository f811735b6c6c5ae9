' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.9.vb.

Imports System.Net.Mail
Imports System.Data.OleDb
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports C1.C1Excel
Imports C1.Win
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Report
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1InputPanel
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Common
Imports Cydalio.OlapServer
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.DBServer
Imports Cydalio.Olap.Data

Partial Public Class PowerWindow

    ''' <summary>
    ''' Lets the user pick a pivot measure in a dialog and shows its title on
    ''' RSBDistributionSelected. It then runs the measure's distribution analysis and adds a
    ''' Remove/Edit submenu for it, unless a measure with the same NewName (ignoring case) is
    ''' already listed.
    ''' </summary>
    Private Sub OnDistributionSelectedMeasure(ByVal MySender As Object, _
                                               ByVal e As System.EventArgs)

        Dim MyTitle As String
        Dim MyDistributionAnalysis As IDistributionAnalysis
        Dim MyEditButton As C1.Win.C1Ribbon.RibbonButton
        Dim ItemFound As Boolean
        Dim MyMenu As C1.Win.C1Ribbon.RibbonMenu
        Dim MyPivotMeasure As PivotMeasure
        Dim MyPivotMeasures As PivotMeasures
        Dim MyPivotTable As PivotTable
        Dim MyRemoveButton As C1.Win.C1Ribbon.RibbonButton
        Dim IncludeInTable As Boolean
        Dim MyDialog As DialogSelectPivotMeasure
        Dim Item As C1.Win.C1Ribbon.RibbonItem


        MyPivotTable = GetPivotTable()
        If MyPivotTable Is Nothing Then Return
        If MyPivotTable.PivotData.PivotMeasures Is Nothing Then Return
        If MyPivotTable.PivotData.PivotMeasures.Count <= 0 Then Return
        ' The dialog is given the cloned collection rather than the table's own PivotMeasures, and
        ' the selected measure comes from that clone.
        MyPivotMeasures = CType(MyPivotTable.PivotData.PivotMeasures.Clone(), PivotMeasures)
        If MyPivotMeasures Is Nothing Then Return
        If MyPivotMeasures.Count <= 0 Then Return
        MyPivotMeasure = Nothing
        MyDialog = New DialogSelectPivotMeasure(Me)
        ' Finally disposes the dialog even if setup or ShowDialog throws. Closing without a
        ' selection leaves MyPivotMeasure as Nothing, and the handler returns just after.
        Try
            MyDialog.SetPivotMeasureSelector(ImageList, MyPivotMeasures)
            MyDialog.ShowDialog(Me)
            If MyDialog.IsSelected Then
                MyPivotMeasure = CType(MyDialog.PivotMeasure, PivotMeasure)
            End If
        Finally
            If Not (MyDialog Is Nothing) Then
                MyDialog.Dispose()
            End If
        End Try
        If MyPivotMeasure Is Nothing Then Return
        MyTitle = MyPivotMeasure.Title
        ' A 25-character title becomes its first 20 characters plus "...", 23 characters in all;
        ' titles of 20 or fewer are shown in full.
        If MyTitle.Length > 20 Then
            RSBDistributionSelected.Text = MyTitle.Substring(0, System.Math.Min(20, MyTitle.Length)) & "..."
        Else
            RSBDistributionSelected.Text = MyPivotMeasure.Title
        End If
        RSBDistributionSelected.Tag = MyPivotMeasure
        ' Statistics are prepared and the analysis initialised only when missing, and this must
        ' happen before DistributionAnalysis is read below.
        If MyPivotMeasure.DescriptiveStatistics Is Nothing Then
            MyPivotTable.PrepareDescriptiveStatistics(MyPivotMeasure)
            MyPivotMeasure.InitialiseDistributionAnalysis()
        End If
        IncludeInTable = Not MyPivotMeasure.ExcludeFromTable
        MyDistributionAnalysis = CType(MyPivotMeasure.DistributionAnalysis, IDistributionAnalysis)
        If MyDistributionAnalysis Is Nothing Then Return
        ' The analysis runs even when the measure is already listed; the duplicate check below
        ' only decides whether a menu entry is added.
        CallDistributionAnalysis(MyDistributionAnalysis, IncludeInTable)
        ItemFound = False
        If RSBDistributionSelected.Items.Count > 0 Then
            For Each Item In RSBDistributionSelected.Items
                If Item.Tag IsNot Nothing AndAlso Item.Tag.GetType() Is GetType(PivotMeasure) Then
                    ' Names are compared upper-cased, so "Sales" and "SALES" count as the same
                    ' measure.
                    If CType(Item.Tag, PivotMeasure).NewName.ToUpper().Equals(MyPivotMeasure.NewName.ToUpper()) Then
                        ItemFound = True
                        Exit For
                    End If
                End If
            Next
        End If
        If ItemFound Then Return
        ' The "Remove/Edit" label is added only to an empty list, so it comes first. It has no
        ' Tag, so the duplicate loop skips it.
        If RSBDistributionSelected.Items.Count = 0 Then
            RSBDistributionSelected.Items.Add(New C1.Win.C1Ribbon.RibbonLabel("Remove/Edit"))
        End If
        ' The submenu and both of its buttons carry the measure in Tag, which is how
        ' OnEditDistribution and OnRemoveDistribution know which measure to act on.
        MyMenu = New C1.Win.C1Ribbon.RibbonMenu()
        MyMenu.Tag = MyPivotMeasure
        MyMenu.Text = MyTitle
        MyMenu.SmallImage = ImageList16.Images(77)
        MyEditButton = New C1.Win.C1Ribbon.RibbonButton(GetCaption(642))
        MyEditButton.Tag = MyPivotMeasure
        AddHandler MyEditButton.Click, AddressOf Me.OnEditDistribution
        MyMenu.Items.Add(MyEditButton)
        MyRemoveButton = New C1.Win.C1Ribbon.RibbonButton(Language.GetName(622))
        MyRemoveButton.SmallImage = ImageList16.Images(7)
        MyRemoveButton.Tag = MyPivotMeasure
        AddHandler MyRemoveButton.Click, AddressOf Me.OnRemoveDistribution
        MyMenu.Items.Add(MyRemoveButton)
        RSBDistributionSelected.Items.Add(MyMenu)
        UpdateDistributionRibbon()
    End Sub

End Class
