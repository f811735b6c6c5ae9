' Builds and services a ribbon menu that lists the subcube hierarchies of a pivot table.
' InitialiseSubcubeMenus reads the hierarchies from the table's active parser and adds one split
' button per hierarchy to SubcubesMenu. Each split button holds an organize button and a remove
' button. The split button and both inner buttons carry the same Hierarchy in Tag, and that is the
' only state the click handlers use. Clicks on the split button or the organize button go to
' OnMenuReplaceSubcube, clicks on remove go to OnMenuRemoveSubcube, and both pass the Hierarchy to
' the form's current PivotTable through RunCommand.
Imports C1.C1Excel
Imports C1.C1Report
Imports C1.Win.C1Command
Imports C1.Win.C1Report
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Reporting.ReportCreator
Imports Cydalio.ReportingServices
Imports Cydalio.ReportingServices.Client
Imports Cydalio.Solutions
Imports Cydalio.Utils
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Connection.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Base
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls.Dialogs
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports PowerClearPower.WinInterface
Imports PowerPanels.Repositories
Imports PowerPanels.Tasks
Imports LormetroDialogs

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
    Implements ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects
    Implements IImageList
    Implements ISuperToolTip
    Implements ILocalization
    Implements IColorSchema

#Region "Subcubes Menu Initialisations"

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Sub InitialiseSubcubeMenus(ByVal MyPivotTable As PivotTable)
        Dim MyParser As Parser
        Dim MyName As String
        Dim MyButton As RibbonButton
        Dim MyHierarchy As ParserHierarchy
        Dim MyRibbonButton As CVRibbonButton
        Dim MyMenu As RibbonSplitButton

        ' A missing pivot table, menu manager or active parser ends the call silently and leaves
        ' SubcubesMenu unchanged.
        If MyPivotTable Is Nothing Then
            Exit Sub
        End If

        If MyPivotTable.ActiveMenuManager Is Nothing Then
            Exit Sub
        End If

        If MyPivotTable.ActiveMenuManager.ActiveParser Is Nothing Then
            Exit Sub
        End If

        ' No type test comes before this cast, so an active parser that is not a Parser raises
        ' InvalidCastException.
        MyParser = DirectCast(MyPivotTable.ActiveMenuManager.ActiveParser, Parser)

        If MyParser.Hierarchies.Count <= 0 Then
            Exit Sub
        End If

        ' Entries whose Hierarchy is Nothing are skipped, so they get no split button and no
        ' separator.
        For Each MyHierarchy In MyParser.Hierarchies
            If MyHierarchy.Hierarchy Is Nothing Then
                Continue For
            End If

            MyMenu = New RibbonSplitButton()
            MyButton = New RibbonButton()
            MyRibbonButton = New CVRibbonButton()

            MyName = MyHierarchy.GroupName

            ' Select Case True takes the first case that is true, so a hierarchy flagged as both
            ' measure and time gets the measure image. The last image is the fallback when no flag
            ' is set.
            Select Case True
                Case MyHierarchy.Hierarchy.IsMeasureHierarchy
                    MyMenu.SmallImage = Me.HierarchyImages.Images(54)
                Case MyHierarchy.Hierarchy.IsParentChildHierarchy
                    MyMenu.SmallImage = Me.HierarchyImages.Images(51)
                Case MyHierarchy.Hierarchy.IsTimeHierarchy
                    MyMenu.SmallImage = Me.HierarchyImages.Images(52)
                Case Else
                    MyMenu.SmallImage = Me.HierarchyImages.Images(53)
            End Select

            If String.IsNullOrEmpty(MyName) Then
                MyName = "Unknown"
            End If

            ' The tooltip is set from the full name before it is shortened, so it keeps the whole
            ' text. For example, a 25-character name shows as its first 20 characters plus "...",
            ' 23 in all, while the tooltip shows all 25.
            MyMenu.Text = MyName
            MyMenu.ToolTip = MyMenu.Text

            If MyName.Length > 20 Then
                MyMenu.Text = MyName.Substring(0, System.Math.Min(20, MyName.Length)) & "..."
            End If

            MyButton.SmallImage = Me.MenuImages.Images(45)
            ' The split button and its organize item share one handler, which reads the Hierarchy
            ' from whichever of the two was clicked.
            AddHandler MyMenu.Click, AddressOf OnMenuReplaceSubcube
            AddHandler MyButton.Click, AddressOf OnMenuReplaceSubcube
            MyButton.Text = "Organize Measures"
            MyButton.ToolTip = "Organize Measures"

            If Not MyHierarchy.Hierarchy.IsMeasureHierarchy Then
                MyButton.Text = "Organize Members"
                MyButton.ToolTip = "Organize Members"
            End If

            MyButton.Tag = MyHierarchy.Hierarchy

            MyRibbonButton.SmallImage = Me.MenuImages.Images(7)
            AddHandler MyRibbonButton.Click, AddressOf OnMenuRemoveSubcube
            MyRibbonButton.Text = "Remove"
            MyRibbonButton.ToolTip = "Remove"
            MyRibbonButton.Tag = MyHierarchy.Hierarchy

            MyMenu.Items.Add(MyButton)
            MyMenu.Items.Add(MyRibbonButton)
            MyMenu.Tag = MyHierarchy.Hierarchy

            ' A separator goes before each new split button unless the menu is still empty, so
            ' none leads the list. If SubcubesMenu already held items before this call, the first
            ' new entry also gets one.
            If Me.SubcubesMenu.Items.Count > 0 Then
                Me.SubcubesMenu.Items.Add(New RibbonSeparator())
            End If

            Me.SubcubesMenu.Items.Add(MyMenu)
        Next

    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Sub OnMenuRemoveSubcube(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyRibbonButton As CVRibbonButton

        If MySender Is Nothing Then Exit Sub

        ' GetType is compared exactly rather than tested with TypeOf, so a sender or Tag of a
        ' derived type is ignored.
        If Not MySender.GetType() Is GetType(CVRibbonButton) Then Exit Sub

        MyRibbonButton = DirectCast(MySender, CVRibbonButton)

        If MyRibbonButton.Tag Is Nothing Then Exit Sub

        If Not MyRibbonButton.Tag.GetType() Is GetType(Hierarchy) Then Exit Sub

        ' The command runs on the form's PivotTable, not on the table that was passed to
        ' InitialiseSubcubeMenus.
        If Me.PivotTable Is Nothing Then Exit Sub

        Me.PivotTable.RunCommand(PivotTableOperations.RemoveSubcube, MyRibbonButton.Tag)
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Sub OnMenuReplaceSubcube(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyHierarchy As Object

        If MySender Is Nothing Then Exit Sub

        If Me.PivotTable Is Nothing Then Exit Sub

        MyHierarchy = Nothing

        ' Only a sender of exactly RibbonButton or RibbonSplitButton yields a Tag. Any other
        ' sender, derived types included, leaves MyHierarchy as Nothing and ends the call.
        Select Case True
            Case MySender.GetType() Is GetType(RibbonButton)
                MyHierarchy = DirectCast(MySender, RibbonButton).Tag
            Case MySender.GetType() Is GetType(RibbonSplitButton)
                MyHierarchy = DirectCast(MySender, RibbonSplitButton).Tag
        End Select

        If MyHierarchy Is Nothing Then Exit Sub

        ' The Tag must be exactly a Hierarchy, which is what InitialiseSubcubeMenus stores.
        If Not MyHierarchy.GetType() Is GetType(Hierarchy) Then Exit Sub

        Me.PivotTable.RunCommand(PivotTableOperations.ReplaceSubcube, MyHierarchy)
    End Sub
#End Region

End Class
