' Builds the ribbon split buttons that manage axis functions for the row and column axes from the
' filters held by a Parser. Each split button gets three items in a fixed order: a create button,
' a menu labelled EditFunction and a menu labelled RemoveFunction. Each of the two menus gets one
' button per ParserFunction in Parser.Filters. Every button carries its ParserFunction, or for the
' create button the Parser, in Tag, so the click handlers attached here can recover what was
' clicked. The two builders differ only in their image index and in which handlers they attach.
Imports Cydalio.Win.Controls

Imports PowerPanels.Repositories

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Solutions
Imports Cydalio.Win.SQL
Imports Cydalio.Common
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Connection
Imports C1.C1Excel
Imports C1.Win.C1InputPanel
Imports System.DirectoryServices
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.OlapParser

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "PivotTable"

#Region "Pagefield"

    ''' <summary>
    ''' Returns a new split button for the row axis. Both filter buttons are wired to the
    ''' OnEditRowAxisFunction and OnRemoveRowAxisFunction handlers, and the create button to
    ''' OnCreateRowAxisFunction.
    ''' </summary>
    Private Function GetRowAxisFunctionSplitButton(ByVal MyParser As Parser) As C1.Win.C1Ribbon.RibbonSplitButton
        Dim RowAxisFunctionSplitButton As C1.Win.C1Ribbon.RibbonSplitButton
        Dim CreateButton As CVRibbonButton
        Dim FunctionButton As CVRibbonButton
        Dim SetButton As CVRibbonButton

        Dim CreateFunctionMenu As C1.Win.C1Ribbon.RibbonMenu
        Dim EditSetMenu As C1.Win.C1Ribbon.RibbonMenu

        RowAxisFunctionSplitButton = New C1.Win.C1Ribbon.RibbonSplitButton
        RowAxisFunctionSplitButton.Text = GetResourceString(MessageSet.AxisFunctions)
        RowAxisFunctionSplitButton.SmallImage = Me.ImageList16.Images(56)

        CreateButton = New CVRibbonButton
        CreateFunctionMenu = New C1.Win.C1Ribbon.RibbonMenu
        EditSetMenu = New C1.Win.C1Ribbon.RibbonMenu

        CreateButton.Text = GetResourceString(MessageSet.CreateFunction) & "..."
        CreateFunctionMenu.Text = GetResourceString(MessageSet.EditFunction)
        EditSetMenu.Text = GetResourceString(MessageSet.RemoveFunction)

        ' When Filters is Nothing or empty, this block is skipped and both menus stay empty, so
        ' the visibility lines below hide them and only the create button shows.
        If Not MyParser.Filters Is Nothing AndAlso MyParser.Filters.Count > 0 Then
            Dim Counter As Integer = 1

            For Each Filter As ParserFunction In MyParser.Filters
                FunctionButton = New CVRibbonButton
                SetButton = New CVRibbonButton

                ' Both buttons get the same text from Pastable called with the literal «Set», so
                ' each filter appears with matching entries in the edit and remove menus.
                FunctionButton.Text = Filter.Pastable("«Set»")
                SetButton.Text = Filter.Pastable("«Set»")

                ' The filter goes in Tag because one handler serves every button in a menu; the
                ' handler can tell which filter was clicked only through the sender's Tag.
                FunctionButton.Tag = Filter
                SetButton.Tag = Filter

                AddHandler FunctionButton.Click, AddressOf OnEditRowAxisFunction
                AddHandler SetButton.Click, AddressOf OnRemoveRowAxisFunction

                CreateFunctionMenu.Items.Add(FunctionButton)
                EditSetMenu.Items.Add(SetButton)

                Counter = Counter + 1
            Next
        End If

        ' A menu is shown only if it has entries. For example, with two filters each menu holds
        ' two buttons and is visible, and with zero filters only the create item is displayed.
        CreateFunctionMenu.Visible = CreateFunctionMenu.Items.Count > 0
        EditSetMenu.Visible = EditSetMenu.Items.Count > 0

        ' The create button has no filter yet, so it carries the whole parser instead.
        CreateButton.Tag = MyParser
        AddHandler CreateButton.Click, AddressOf OnCreateRowAxisFunction

        RowAxisFunctionSplitButton.Items.Add(CreateButton)
        RowAxisFunctionSplitButton.Items.Add(CreateFunctionMenu)
        RowAxisFunctionSplitButton.Items.Add(EditSetMenu)
        Return RowAxisFunctionSplitButton
    End Function

    ''' <summary>
    ''' Builds the column-axis counterpart of the row builder, with the same item order, Tag scheme
    ''' and hiding of empty menus. Its buttons are wired to the OnEditColumnAxisFunction,
    ''' OnRemoveColumnAxisFunction and OnCreateColumnAxisFunction handlers.
    ''' </summary>
    Private Function GetColumnAxisFunctionSplitButton(ByVal MyParser As Parser) As C1.Win.C1Ribbon.RibbonSplitButton
        Dim ColumnAxisFunctionSplitButton As C1.Win.C1Ribbon.RibbonSplitButton
        Dim CreateButton As CVRibbonButton
        Dim FunctionButtom As CVRibbonButton
        Dim SetButton As CVRibbonButton

        Dim CreateFunctionMenu As C1.Win.C1Ribbon.RibbonMenu
        Dim EditSetMenu As C1.Win.C1Ribbon.RibbonMenu

        ColumnAxisFunctionSplitButton = New C1.Win.C1Ribbon.RibbonSplitButton
        ColumnAxisFunctionSplitButton.Text = GetResourceString(MessageSet.AxisFunctions)
        ColumnAxisFunctionSplitButton.SmallImage = Me.ImageList16.Images(55)

        CreateButton = New CVRibbonButton
        CreateFunctionMenu = New C1.Win.C1Ribbon.RibbonMenu
        EditSetMenu = New C1.Win.C1Ribbon.RibbonMenu

        CreateButton.Text = GetResourceString(MessageSet.CreateFunction) & "..."
        CreateFunctionMenu.Text = GetResourceString(MessageSet.EditFunction)
        EditSetMenu.Text = GetResourceString(MessageSet.RemoveFunction)

        If Not MyParser.Filters Is Nothing AndAlso MyParser.Filters.Count > 0 Then
            Dim Counter As Integer = 1

            For Each Filter As ParserFunction In MyParser.Filters
                FunctionButtom = New CVRibbonButton
                SetButton = New CVRibbonButton

                ' As on the row axis, both menus show identical text per filter so the entries
                ' line up between the edit and remove lists.
                FunctionButtom.Text = Filter.Pastable("«Set»")
                SetButton.Text = Filter.Pastable("«Set»")

                FunctionButtom.Tag = Filter
                SetButton.Tag = Filter

                AddHandler FunctionButtom.Click, AddressOf OnEditColumnAxisFunction
                AddHandler SetButton.Click, AddressOf OnRemoveColumnAxisFunction

                CreateFunctionMenu.Items.Add(FunctionButtom)
                EditSetMenu.Items.Add(SetButton)

                Counter = Counter + 1
            Next
        End If

        ' Empty menus are hidden here too, leaving only the create button when the parser has no
        ' filters.
        CreateFunctionMenu.Visible = CreateFunctionMenu.Items.Count > 0
        EditSetMenu.Visible = EditSetMenu.Items.Count > 0

        CreateButton.Tag = MyParser
        AddHandler CreateButton.Click, AddressOf OnCreateColumnAxisFunction

        ColumnAxisFunctionSplitButton.Items.Add(CreateButton)
        ColumnAxisFunctionSplitButton.Items.Add(CreateFunctionMenu)
        ColumnAxisFunctionSplitButton.Items.Add(EditSetMenu)

        Return ColumnAxisFunctionSplitButton
    End Function

#End Region


#End Region


End Class
