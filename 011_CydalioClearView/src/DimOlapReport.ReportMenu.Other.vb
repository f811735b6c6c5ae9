' Builds and resets the report's shared context-menu items, and turns a chosen inner set function
' into a member that is raised as a property-changed event. PrepareContextMenu picks one preparer
' by ReportMode. The segmentation and OLAP-report preparers create PopupMenu and the Add-to items
' on first use, reuse them afterwards, and clear each item's Tag so no object from an earlier
' right-click stays behind. The OLAP-report preparer also hides those items, empties PopupMenu and
' then passes the clicked cube object, matched by exact runtime type, to an overload of
' PreparePopupMenuForOlapReport. OnMenuCreateInnerSetFunction finds its target through the clicked
' item's parent item (OwnerItem), so it relies on those same menu fields to decide which area
' event to raise.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Printing
Imports C1.C1Report
Imports C1.Win.C1Report
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Server
Imports Cydalio.Win.Common
Imports Cydalio.Win.DB
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Olap
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Data
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Connection
Imports C1.C1Excel
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Web

Partial Public Class DimOlapReport

' Left out (another design): the report page tree's own context menus, built on a query engine, parent menus and
' resource names no part holds; they open only for CubeObjectsSourceEnum.ContextMenu, which no source raises, so the
' tree keeps CubeObjectsSource's own context menu (006).

    Friend Sub PrepareContextMenuForSegmentationAnalysis(ByRef MyData As Object)
        ' PopupMenu and the Add-to items are fields that are created once and kept, so later calls
        ' only reset their state; this menu uses a fixed Tahoma 8-point font.
        If (PopupMenu Is Nothing) Then
            PopupMenu = New ContextMenuStrip
            PopupMenu.Font = New Font("Tahoma", 8.0!, FontStyle.Regular, GraphicsUnit.Point)
        End If

        If (MenuAddToRows Is Nothing) Then
            MenuAddToRows = New ToolStripMenuItem("Add to Row Area")
        End If

        If (MenuAddToColumns Is Nothing) Then
            MenuAddToColumns = New ToolStripMenuItem("Add to Column Area")
        End If

        If (MenuAddToStartArea Is Nothing) Then
            MenuAddToStartArea = New ToolStripMenuItem("Add to Start Area")
        End If

        If (MenuAddToEndArea Is Nothing) Then
            MenuAddToEndArea = New ToolStripMenuItem("Add to End Area")
        End If

        If (MenuAddToFilter Is Nothing) Then
            MenuAddToFilter = New ToolStripMenuItem("Add to Filter Area")
        End If

        If (MenuAddToMeasureArea Is Nothing) Then
            MenuAddToMeasureArea = New ToolStripMenuItem("Add to Measure Area")
        End If

        ' Enabled and Tag are reset on every call so that a choice from a previous right-click
        ' does not carry over into this one.
        MenuAddToRows.Enabled = False
        MenuAddToStartArea.Enabled = False
        MenuAddToEndArea.Enabled = False
        MenuAddToFilter.Enabled = False
        MenuAddToMeasureArea.Enabled = False

        MenuAddToRows.Tag = Nothing
        MenuAddToStartArea.Tag = Nothing
        MenuAddToEndArea.Tag = Nothing
        MenuAddToFilter.Tag = Nothing
        MenuAddToMeasureArea.Tag = Nothing
    End Sub

    ''' <summary>
    ''' Dispatches on ReportMode, and a mode not listed here leaves the menu untouched; MyData is
    ''' passed ByRef on to the chosen preparer.
    ''' </summary>
    Public Overrides Sub PrepareContextMenu(ByVal MyParserBuilder As ParserBuilder, ByRef MyData As Object)
        Select Case (ReportMode)
            Case Win.OLAP.OlapReportMode.OlapReport
                PrepareContextMenuForOlapReport(MyParserBuilder, MyData)

            Case Win.OLAP.OlapReportMode.Editor
                PrepareContextMenuForOlapEditor(MyData)

            Case Win.OLAP.OlapReportMode.SegmentationAnalysis
                PrepareContextMenuForSegmentationAnalysis(MyData)

            Case Win.OLAP.OlapReportMode.RankAnalysis
                PrepareContextMenuForRankAnalysis(MyData)

        End Select
    End Sub

    ''' <summary>
    ''' Runs when a function item under one of the Add-to menus is clicked. A sender that is not
    ''' exactly a ToolStripMenuItem (a subclass fails the GetType test), or an item with no Tag,
    ''' ends the handler before any dialog is shown.
    ''' </summary>
    Protected Sub OnMenuCreateInnerSetFunction(ByVal MySender As Object, ByVal e As EventArgs)
        If (MySender Is Nothing) Then
            Return

        End If

        If (MySender.GetType() IsNot GetType(ToolStripMenuItem)) Then
            Return

        End If

        Dim MyMenuItem As ToolStripMenuItem = CType(MySender, ToolStripMenuItem)

        If (MyMenuItem Is Nothing) Then
            Return

        End If

        ' The dialog opens on Top Count whether or not the item has text.
        Dim MyFunctionName As String = "Top Count"

        If (String.IsNullOrEmpty(MyMenuItem.Text)) Then
            MyFunctionName = "Top Count"
        End If

        If (MyMenuItem.Tag Is Nothing) Then
            Return

        End If

        Dim MyParserFunction As ParserFunction = Nothing
        Dim MyValue As CVMember = Nothing

        ' FormFunctions gets the cube and the parser builder with no pivot measures; it is
        ' disposed at End Using, so ParserFunction has to be read inside the block.
        Using MyFunctions As New FormFunctions(CType(MyCube, Cube), MyParserBuilder, CType(Nothing, PivotMeasures), MyFunctionName, "", "")
            MyFunctions.ColorSchema = Me.ColorSchema
            MyFunctions.ShowDialog(Me)

            ' When the dialog does not report IsValid, MyParserFunction stays Nothing and no event
            ' is raised.
            If (MyFunctions.IsValid) Then
                MyParserFunction = MyFunctions.ParserFunction
            End If

            If (MyParserFunction IsNot Nothing) Then
                ' The type of the clicked item's Tag decides which kind of CVMember is built,
                ' while the hierarchy, level or member itself is taken from the parent item's Tag;
                ' each case stores the function's text as the value and marks it with
                ' MemberOption.Label.
                If (MyMenuItem.Tag.GetType() Is GetType(Hierarchy)) Then
                    Dim MyHierarchy As Hierarchy = CType(MyMenuItem.OwnerItem.Tag, Hierarchy)
                    MyValue = New CVMember(MyHierarchy)
                    MyValue.SetValue(MyParserFunction.ToString())
                    MyValue.SetMemberOption(MemberOption.Label)
                End If

                If (MyMenuItem.Tag.GetType() Is GetType(Level)) Then
                    Dim MyLevel As Level = CType(MyMenuItem.OwnerItem.Tag, Level)
                    MyValue = New CVMember(MyLevel)
                    MyValue.SetValue(MyParserFunction.ToString())
                    MyValue.SetMemberOption(MemberOption.Label)
                End If

                ' For a member, its caption is copied onto the new CVMember before the function
                ' text is set.
                If (MyMenuItem.Tag.GetType() Is GetType(Member)) Then
                    Dim MyMember As Member = CType(MyMenuItem.OwnerItem.Tag, Member)
                    MyValue = New CVMember(MyMember, MemberOption.None)
                    MyValue.Caption = MyMember.Caption
                    MyValue.SetValue(MyParserFunction.ToString())
                    MyValue.SetMemberOption(MemberOption.Label)
                End If
            End If
        End Using

        ' The parent item, compared by reference with the shared menu fields, picks the area. For
        ' example, a function chosen under MenuAddToColumns raises AddToColumns with the new
        ' member; a parent that is none of the four fields raises nothing.
        If (MyValue IsNot Nothing) AndAlso (MyMenuItem.OwnerItem IsNot Nothing) Then
            Select Case True
                Case MyMenuItem.OwnerItem Is MenuAddToRows
                    Me.OnRaisePropertyChangedEvent(Me, Win.OLAP.CubeObjectsSourceEnum.AddToRows, CType(MyValue, Object))

                Case MyMenuItem.OwnerItem Is MenuAddToColumns
                    Me.OnRaisePropertyChangedEvent(Me, Win.OLAP.CubeObjectsSourceEnum.AddToColumns, CType(MyValue, Object))

                Case MyMenuItem.OwnerItem Is MenuAddToEditor
                    Me.OnRaisePropertyChangedEvent(Me, Win.OLAP.CubeObjectsSourceEnum.AddToEditor, CType(MyValue, Object))

                Case MyMenuItem.OwnerItem Is MenuAddToSubcube
                    Me.OnRaisePropertyChangedEvent(Me, Win.OLAP.CubeObjectsSourceEnum.AddToSubcube, CType(MyValue, Object))

            End Select
        End If
    End Sub


#Region " Context Menu Generation "

    ''' <summary>
    ''' This menu differs from the segmentation menu in three ways: it takes the control's own font
    ''' family and size, it hides its items rather than disabling them, and it empties PopupMenu
    ''' before checking its input.
    ''' </summary>
    Private Sub PrepareContextMenuForOlapReport(ByVal MyParserBuilder As Cydalio.OlapParser.ParserBuilder, ByRef MyData As Object)
        If PopupMenu Is Nothing Then
            PopupMenu = New ContextMenuStrip
            PopupMenu.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        End If

        If MenuAddToRows Is Nothing Then
            MenuAddToRows = New ToolStripMenuItem("")
        End If
        If MenuAddToColumns Is Nothing Then
            MenuAddToColumns = New ToolStripMenuItem("")
        End If
        If MenuAddToFilter Is Nothing Then
            MenuAddToFilter = New ToolStripMenuItem("")
        End If
        If MenuAddToSubcube Is Nothing Then
            MenuAddToSubcube = New ToolStripMenuItem("Add to Subcube Area")
        End If
        If MenuBrowseKPIs Is Nothing Then
            MenuBrowseKPIs = New ToolStripMenuItem("Browse KPIs...")
        End If

        MenuAddToRows.Visible = False
        MenuAddToColumns.Visible = False
        MenuAddToFilter.Visible = False
        MenuAddToSubcube.Visible = False
        MenuBrowseKPIs.Visible = False

        MenuAddToRows.Tag = Nothing
        MenuAddToColumns.Tag = Nothing
        MenuAddToFilter.Tag = Nothing
        MenuAddToSubcube.Tag = Nothing
        MenuBrowseKPIs.Tag = Nothing

        ' Clearing first means that a Nothing MyData or parser builder leaves an empty menu rather
        ' than the previous one.
        PopupMenu.Items.Clear()

        If MyData Is Nothing Then
            Exit Sub
        End If
        If MyParserBuilder Is Nothing Then
            Exit Sub
        End If

        ' Types are matched by exact runtime type, so a subclass of a listed type matches no case
        ' and the menu stays empty. Each case calls the PreparePopupMenuForOlapReport overload for
        ' that type, and the Call keyword on some lines changes nothing.
        Select Case True
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.Dimension)
                PreparePopupMenuForOlapReport(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.Dimension))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                PreparePopupMenuForOlapReport(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.Hierarchy))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.Level)
                PreparePopupMenuForOlapReport(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.Level))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.Member)
                PreparePopupMenuForOlapReport(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.Member))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.MeasureGroup)
                PreparePopupMenuForOlapReport(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.MeasureGroup))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.Measure)
                PreparePopupMenuForOlapReport(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.Measure))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedMembers)
                PreparePopupMenuForOlapReport(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.CalculatedMembers))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedMember)
                Call PreparePopupMenuForOlapReport(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.CalculatedMember))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedSets)
                Call PreparePopupMenuForOlapReport(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.CalculatedSets))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedSet)
                PreparePopupMenuForOlapReport(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.CalculatedSet))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.LevelProperty)
                PreparePopupMenuForOlapReport(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.LevelProperty))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.NamedSetGroups)
                PreparePopupMenuForOlapReport(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.NamedSetGroups))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.NamedSetGroup)
                PreparePopupMenuForOlapReport(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.NamedSetGroup))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.NamedSet)
                Call PreparePopupMenuForOlapReport(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.NamedSet))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.KPIGroup)
                PreparePopupMenuForOlapReport(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.KPIGroup))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.KPI)
                PreparePopupMenuForOlapReport(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.KPI))
            Case MyData.GetType() Is GetType(Cydalio.Connectors.Olap.KPIMember)
                PreparePopupMenuForOlapReport(MyParserBuilder, CType(MyData, Cydalio.Connectors.Olap.KPIMember))
        End Select

    End Sub

#End Region
End Class
