' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Imports System.Windows.Forms
Imports System.Drawing
Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1Command

Imports Cydalio.Common
Imports Cydalio.Common.Win32
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.DotNetXml
Imports Cydalio.OlapParser
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Chart
Imports Cydalio.BIAnalysis.Chart.C1Chart
Imports Cydalio.BIAnalysis.Chart.Legacy
Imports Cydalio.BIAnalysis.Dialogs
Imports Cydalio.BIAnalysis.Foundation
Imports Cydalio.BIAnalysis.Base
Imports Cydalio.BIAnalysis.Dialogs.Settings
Imports Cydalio.BIAnalysis.Foundation.Export
Imports Cydalio.BIAnalysis.GridControl
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.ClearView.Admin.BadgeMonitor

Imports Lormetro.Core
Imports Lormetro.Client
Imports Cydalio.Common.Enumerations

Partial Public Class PivotTableWindow
    Inherits C1RibbonForm

#Region "Variables"

#End Region

#Region "Form Events"

    ''' <summary>
    ''' Shows the filter explorer and refreshes it for the current pivot table. It returns without
    ''' any change while mvarFirstPass is set, when GetPivotTable gives Nothing, or when the table
    ''' has no PivotTableDefinition yet.
    ''' </summary>
    Private Sub OnFilterExplorer(ByVal MySender As Object, ByVal e As EventArgs)
        Dim MyPivotTable As PivotTable

        If mvarFirstPass Then Exit Sub

        ' CType accepts Nothing, which the check below then handles. A returned object of any
        ' other type would throw here, before the cursor or the progress panel is touched.
        MyPivotTable = CType(GetPivotTable(), PivotTable)

        If MyPivotTable IsNot Nothing Then
            If MyPivotTable.PivotTableDefinition IsNot Nothing Then
                ' The wait cursor and the progress panel wrap the refresh. No Try/Finally is used,
                ' so they are set back to Default and "Ready" only when RefreshFilterExplorer
                ' returns normally.
                Me.Cursor = Cursors.WaitCursor

                SetPanelProgress("Initialising filter explorer...", True)

                ' The form is made visible before the refresh runs. A form that is already visible
                ' is left as it is.
                If Not frmFilterExplorer.Visible Then
                    frmFilterExplorer.Visible = True
                End If

                FilterExplorerManager.RefreshFilterExplorer(frmFilterExplorer)

                SetPanelProgress("Ready", False)

                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

#End Region

#Region "Private Methods (Ribbons)"

#Region "Filter Edit Menu"

    ''' <summary>
    ''' Builds a "Functions" split button for the row axis. It holds a New... item, an Edit submenu
    ''' and a Remove submenu. Each function in QAxisExclusions gets one button in each submenu, in
    ''' list order, and every button carries that ParserFunction in its Tag so the click handler
    ''' knows which function to act on.
    ''' </summary>
    Private Function GetRowAxisFunctionSplitButton(ByVal MyParser As Parser) As RibbonSplitButton
        Dim rbnCreateFunctionSplit As New RibbonSplitButton

        rbnCreateFunctionSplit.Text = "Functions"
        rbnCreateFunctionSplit.ToolTip = Localization.RibbonText.GetLocalizedText(52)

        Dim rbnCreateNewFunctionButton As New CVRibbonButton

        Dim rbnCreateFunctionMenu As New RibbonMenu
        Dim rbnRemoveFunctionMenu As New RibbonMenu

        rbnCreateNewFunctionButton.Text = "New..."
        rbnCreateFunctionMenu.Text = "Edit"
        rbnRemoveFunctionMenu.Text = "Remove"

        ' A Nothing list and an empty list both skip the loop, so Edit and Remove are left with no
        ' items.
        If MyParser.QAxisExclusions IsNot Nothing AndAlso MyParser.QAxisExclusions.Count > 0 Then
            Dim rbnCreateFunctionButton As CVRibbonButton
            Dim rbnRemoveFunctionButton As CVRibbonButton
            For Each MyAxisFunction As ParserFunction In MyParser.QAxisExclusions
                rbnCreateFunctionButton = New CVRibbonButton
                rbnRemoveFunctionButton = New CVRibbonButton

                ' The Edit and Remove buttons for one function get the same caption and Tag and
                ' differ only in their Click handler. For example, three functions give three
                ' buttons in each submenu.
                rbnCreateFunctionButton.Text = MyAxisFunction.Deconstruct("«Set»")
                rbnRemoveFunctionButton.Text = MyAxisFunction.Deconstruct("«Set»")

                rbnCreateFunctionButton.Tag = MyAxisFunction
                rbnRemoveFunctionButton.Tag = MyAxisFunction

                AddHandler rbnCreateFunctionButton.Click, AddressOf OnEditRowAxisFunction
                AddHandler rbnRemoveFunctionButton.Click, AddressOf OnRemoveRowAxisFunction

                rbnCreateFunctionMenu.Items.Add(rbnCreateFunctionButton)
                rbnRemoveFunctionMenu.Items.Add(rbnRemoveFunctionButton)
            Next
        End If

        ' An empty submenu is disabled rather than removed, so the split button always shows three
        ' entries.
        rbnCreateFunctionMenu.Enabled = rbnCreateFunctionMenu.Items.Count > 0
        rbnRemoveFunctionMenu.Enabled = rbnRemoveFunctionMenu.Items.Count > 0

        ' New... carries the parser itself in its Tag instead of a function, because no existing
        ' function is involved.
        rbnCreateNewFunctionButton.Tag = MyParser
        AddHandler rbnCreateNewFunctionButton.Click, AddressOf OnCreateRowAxisFunction

        ' The items are added in the fixed order New..., Edit, Remove.
        rbnCreateFunctionSplit.Items.Add(rbnCreateNewFunctionButton)
        rbnCreateFunctionSplit.Items.Add(rbnCreateFunctionMenu)
        rbnCreateFunctionSplit.Items.Add(rbnRemoveFunctionMenu)

        Return rbnCreateFunctionSplit

    End Function

    ''' <summary>
    ''' Built the same way as the row-axis version, with two differences: it uses a different
    ''' localized tooltip and wires the column-axis handlers. It still reads the parser's
    ''' QAxisExclusions list. Each call creates new controls with their own handlers, so it shares
    ''' no items with any button made earlier.
    ''' </summary>
    Private Function GetColumnAxisFunctionSplitButton(ByVal MyParser As Parser) As RibbonSplitButton
        Dim rbnCreateFunctionSplit As New RibbonSplitButton

        rbnCreateFunctionSplit.Text = "Functions"
        rbnCreateFunctionSplit.ToolTip = Localization.RibbonText.GetLocalizedText(51)

        Dim rbnCreateNewFunctionButton As New CVRibbonButton

        Dim rbnCreateFunctionMenu As New RibbonMenu
        Dim rbnRemoveFunctionMenu As New RibbonMenu

        rbnCreateNewFunctionButton.Text = "New..."
        rbnCreateFunctionMenu.Text = "Edit"
        rbnRemoveFunctionMenu.Text = "Remove"

        If MyParser.QAxisExclusions IsNot Nothing AndAlso MyParser.QAxisExclusions.Count > 0 Then
            Dim rbnCreateFunctionButton As CVRibbonButton
            Dim rbnRemoveFunctionButton As CVRibbonButton
            For Each MyAxisFunction As ParserFunction In MyParser.QAxisExclusions
                rbnCreateFunctionButton = New CVRibbonButton
                rbnRemoveFunctionButton = New CVRibbonButton

                rbnCreateFunctionButton.Text = MyAxisFunction.Deconstruct("«Set»")
                rbnRemoveFunctionButton.Text = MyAxisFunction.Deconstruct("«Set»")

                rbnCreateFunctionButton.Tag = MyAxisFunction
                rbnRemoveFunctionButton.Tag = MyAxisFunction

                ' Edit and Remove clicks go to the column-axis handlers, which receive the
                ' ParserFunction through the sender's Tag.
                AddHandler rbnCreateFunctionButton.Click, AddressOf OnEditColumnAxisFunction
                AddHandler rbnRemoveFunctionButton.Click, AddressOf OnRemoveColumnAxisFunction

                rbnCreateFunctionMenu.Items.Add(rbnCreateFunctionButton)
                rbnRemoveFunctionMenu.Items.Add(rbnRemoveFunctionButton)
            Next
        End If

        ' With no functions in the list, both submenus are disabled and New... is the only active
        ' entry.
        rbnCreateFunctionMenu.Enabled = rbnCreateFunctionMenu.Items.Count > 0
        rbnRemoveFunctionMenu.Enabled = rbnRemoveFunctionMenu.Items.Count > 0

        rbnCreateNewFunctionButton.Tag = MyParser
        AddHandler rbnCreateNewFunctionButton.Click, AddressOf OnCreateColumnAxisFunction

        rbnCreateFunctionSplit.Items.Add(rbnCreateNewFunctionButton)
        rbnCreateFunctionSplit.Items.Add(rbnCreateFunctionMenu)
        rbnCreateFunctionSplit.Items.Add(rbnRemoveFunctionMenu)

        Return rbnCreateFunctionSplit

    End Function

#End Region

#End Region

End Class
