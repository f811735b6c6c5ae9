' Builds the Data tab's Pivot Data Subcube ribbon group from the hierarchies of the pivot table's
' subcube parser, and handles clicks on those buttons. Each hierarchy becomes a split button whose
' body and "Organize" item both call OnMenuReplaceSubcube, plus a "Remove" item that calls
' OnMenuRemoveSubcube. The hierarchy object is stored in each control's Tag, and the click
' handlers read it back and pass it to Me.PivotTable.DoThisOperation. The handlers act on whatever
' table Me.PivotTable holds at click time, not on the table the menus were built from.
#Region " Imports "

Imports Cydalio.OlapServer.Repositories
Imports Cydalio.Common.Lookup
Imports Cydalio.DBServer.Repositories
Imports PowerPanels.Repositories.SourceMonitor
Imports Cydalio.OlapServer
Imports Cydalio.Win.OLAP


Imports Microsoft.Win32

Imports Cydalio.DBServer
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection
Imports Cydalio.OlapParser
Imports Cydalio.Common
Imports Cydalio.Win.SQL
Imports Cydalio.Common.DBase
Imports Cydalio.Win.OLAP.Source
Imports System.Data.SqlClient
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Chart
Imports C1.Win.C1Report
Imports Cydalio.Win.Controls.CSharp
Imports System.Data.OleDb
#End Region

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Fields "

    Implements IPivotTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IRankTrendTableEvents
    Implements IPowerPanel

    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements ISQLTableEvents

#End Region


#Region " Subroutines "

    ''' <summary>
    ''' Adds one split button per hierarchy of the table's subcube to the Data tab's Pivot Data
    ''' Subcube group. Nothing is added if the table, query builder, parser or hierarchy list is
    ''' missing or empty.
    ''' </summary>
    Private Sub InitialiseSubcubeMenus(ByVal MyPivotTable As Cydalio.Win.OLAP.PivotTable)

        If MyPivotTable Is Nothing Then Exit Sub
        If MyPivotTable.ParserBuilder Is Nothing Then Exit Sub
        If MyPivotTable.ParserBuilder.SubcubeParser Is Nothing Then Exit Sub

        Dim MyParser As Cydalio.OlapParser.Parser = MyPivotTable.ParserBuilder.SubcubeParser

        If MyParser.ParserHierarchies.Count <= 0 Then Exit Sub

        Dim MyHierarchyLevel As String
        Dim MyRibbonButtonReplaceMenu As C1.Win.C1Ribbon.RibbonButton

        Dim MyHierarchy As Cydalio.OlapParser.ParserHierarchy

        Dim MyRibbonButtonRemoveSubcube As CVRibbonButton
        Dim MySplitButtonSubcube As C1.Win.C1Ribbon.RibbonSplitButton

        For Each MyHierarchy In MyParser.ParserHierarchies

            ' A parser entry without a hierarchy gets no button, because every control built below
            ' needs the hierarchy for its image and Tag.
            If MyHierarchy.Hierarchy Is Nothing Then Continue For

            MySplitButtonSubcube = New C1.Win.C1Ribbon.RibbonSplitButton

            MyRibbonButtonReplaceMenu = New C1.Win.C1Ribbon.RibbonButton

            MyRibbonButtonRemoveSubcube = New CVRibbonButton

            MyHierarchyLevel = MyHierarchy.Caption

            ' Select Case True takes the first matching flag, so a hierarchy flagged as both
            ' measure and time gets the measure image.
            Select Case True
                Case MyHierarchy.Hierarchy.IsMeasureHierarchy
                    MySplitButtonSubcube.LargeImage = Me.ImageList32.Images(54)
                Case MyHierarchy.Hierarchy.IsTimeHierarchy
                    MySplitButtonSubcube.LargeImage = Me.ImageList32.Images(51)
                Case MyHierarchy.Hierarchy.IsParentChildHierarchy
                    MySplitButtonSubcube.LargeImage = Me.ImageList32.Images(52)
                Case Else
                    MySplitButtonSubcube.LargeImage = Me.ImageList32.Images(53)
            End Select

            ' An empty or Nothing caption is shown as "Unknown".
            If String.IsNullOrEmpty(MyHierarchyLevel) Then MyHierarchyLevel = "Unknown"

            MySplitButtonSubcube.Text = MyHierarchyLevel
            ' The tooltip is set before truncation, so it always holds the full caption.
            MySplitButtonSubcube.ToolTip = MySplitButtonSubcube.Text

            ' For example, a 25-character caption is shown as its first 20 characters plus "...",
            ' while a caption of exactly 20 characters is left whole.
            If Len(MyHierarchyLevel) > 20 Then

                MySplitButtonSubcube.Text = MyHierarchyLevel.Substring(0, System.Math.Min(20, Len(MyHierarchyLevel))) & "..."

            End If

            MyRibbonButtonReplaceMenu.SmallImage = Me.ImageList16.Images(45)

            ' The split button body and the Organize item share one handler, which accepts either
            ' control type and reads the hierarchy from its Tag.
            AddHandler MySplitButtonSubcube.Click, AddressOf OnMenuReplaceSubcube
            AddHandler MyRibbonButtonReplaceMenu.Click, AddressOf OnMenuReplaceSubcube

            MyRibbonButtonReplaceMenu.Text = "Organize Measures"
            MyRibbonButtonReplaceMenu.ToolTip = "Organize Measures"

            ' Only the wording depends on the hierarchy kind; both cases raise the same
            ' ReplaceSubcube operation.
            If Not MyHierarchy.Hierarchy.IsMeasureHierarchy Then

                MyRibbonButtonReplaceMenu.Text = "Organize Members"
                MyRibbonButtonReplaceMenu.ToolTip = "Organize Members"

            End If

            ' The click handlers rely on this Tag to know which hierarchy was chosen.
            MyRibbonButtonReplaceMenu.Tag = MyHierarchy.Hierarchy

            MyRibbonButtonRemoveSubcube.SmallImage = Me.ImageList16.Images(7)

            AddHandler MyRibbonButtonRemoveSubcube.Click, AddressOf OnMenuRemoveSubcube

            MyRibbonButtonRemoveSubcube.Text = "Remove"
            MyRibbonButtonRemoveSubcube.ToolTip = "Remove"

            MyRibbonButtonRemoveSubcube.Tag = MyHierarchy.Hierarchy

            MySplitButtonSubcube.Items.Add(MyRibbonButtonReplaceMenu)
            MySplitButtonSubcube.Items.Add(MyRibbonButtonRemoveSubcube)

            MySplitButtonSubcube.Tag = MyHierarchy.Hierarchy

            ' A separator is added only when the group already holds items, so an empty group
            ' never starts with one.
            If Me.RGPivotDataSubcube.Items.Count > 0 Then

                Me.RGPivotDataSubcube.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)

            End If

            Me.RGPivotDataSubcube.Items.Add(MySplitButtonSubcube)

        Next

    End Sub


    ''' <summary>
    ''' Sends a RemoveSubcube operation for the hierarchy stored in the clicked Remove item's Tag.
    ''' </summary>
    Private Sub OnMenuRemoveSubcube(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim MyRibbonButton As CVRibbonButton

        If MySender Is Nothing Then Exit Sub

        ' GetType is compared exactly, so only a CVRibbonButton passes; a subclass of it is
        ' ignored.
        If MySender.GetType IsNot GetType(CVRibbonButton) Then Exit Sub

        MyRibbonButton = CType(MySender, CVRibbonButton)

        If MyRibbonButton.Tag Is Nothing Then Exit Sub

        ' The Tag must be exactly a Cydalio.Connectors.Olap.Hierarchy. Any other Tag type makes
        ' the click do nothing.
        If MyRibbonButton.Tag.GetType IsNot GetType(Cydalio.Connectors.Olap.Hierarchy) Then Exit Sub

        If Me.PivotTable Is Nothing Then Exit Sub

        Me.PivotTable.DoThisOperation(PivotTableOperations.RemoveSubcube, MyRibbonButton.Tag)

    End Sub

    ''' <summary>
    ''' Sends a ReplaceSubcube operation for the hierarchy in the Tag of either the split button
    ''' body or its Organize item.
    ''' </summary>
    Private Sub OnMenuReplaceSubcube(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim MyTag As Object

        If MySender Is Nothing Then Exit Sub

        If Me.PivotTable Is Nothing Then Exit Sub

        MyTag = Nothing

        ' Exact type matching is used here, so a sender of any other type, including a derived
        ' one, leaves MyTag as Nothing and the handler exits.
        Select Case True

            Case MySender.GetType Is GetType(C1.Win.C1Ribbon.RibbonButton)

                MyTag = CType(MySender, C1.Win.C1Ribbon.RibbonButton).Tag

            Case MySender.GetType Is GetType(C1.Win.C1Ribbon.RibbonSplitButton)

                MyTag = CType(MySender, C1.Win.C1Ribbon.RibbonSplitButton).Tag

        End Select

        If MyTag Is Nothing Then Exit Sub

        If MyTag.GetType IsNot GetType(Cydalio.Connectors.Olap.Hierarchy) Then Exit Sub

        ' The Tag object itself is passed on, so the operation receives the same hierarchy
        ' instance that built the menu.
        Me.PivotTable.DoThisOperation(PivotTableOperations.ReplaceSubcube, MyTag)

    End Sub

#End Region

End Class
