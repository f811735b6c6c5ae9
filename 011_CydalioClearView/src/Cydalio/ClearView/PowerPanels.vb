' Builds ribbon split buttons for creating, editing and removing the functions held by a Parser,
' with one builder for the row axis and one for the column axis. Each split button holds a Create
' button tagged with the parser, then an Edit menu and a Remove menu with one button per parser
' function, each tagged with that function. The Tag is what ties each clicked item to its parser
' or function. The two builders differ only in icon index and the handlers they wire.
Imports Cydalio.ClearView
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Controls
Imports Cydalio.OlapParser

Namespace Global.Cydalio.ClearView
    Partial Public Class PowerPanels
        Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Methods"

        ''' <summary>
        ''' Each call returns a new split button that reflects the parser's functions at build time,
        ''' so later changes to MyParser.Functions appear only after it is rebuilt.
        ''' </summary>
        Private Function GetRowAxisFunctionSplitButton(ByVal MyParser As Parser) As RibbonSplitButton
            Dim btnMain As RibbonSplitButton
            btnMain = New RibbonSplitButton
            btnMain.Text = "Function:"
            btnMain.SmallImage = Me.ImageList16.Images(56)
            Dim btnCreate As New CVRibbonButton
            Dim menuCreate As New RibbonMenu
            Dim menuSetCol As New RibbonMenu
            Dim ParserFunction As Cydalio.OlapParser.ParserFunction
            Dim BtnRemove As CVRibbonButton
            Dim btnEdit As CVRibbonButton
            Dim intCount As Integer

            btnCreate.Text = "Create" & "..."
            menuCreate.Text = "Edit"
            menuSetCol.Text = "Remove"

            If MyParser.Functions IsNot Nothing AndAlso MyParser.Functions.Count > 0 Then
                intCount = 1
                For Each ParserFunction In MyParser.Functions
                    btnEdit = New CVRibbonButton
                    BtnRemove = New CVRibbonButton
                    ' The Edit and Remove entries for a function get the same label, so an entry
                    ' in one menu matches the entry in the other.
                    btnEdit.Text = ParserFunction.GetIdentifier("«Set»")
                    BtnRemove.Text = ParserFunction.GetIdentifier("«Set»")
                    ' Tagging both buttons with the same function object lets the edit and remove
                    ' handlers tell which function was picked.
                    btnEdit.Tag = ParserFunction
                    BtnRemove.Tag = ParserFunction

                    AddHandler btnEdit.Click, AddressOf Me.OnEditRowAxisFunction
                    AddHandler BtnRemove.Click, AddressOf Me.OnRemoveRowAxisFunction

                    menuCreate.Items.Add(btnEdit)
                    menuSetCol.Items.Add(BtnRemove)
                    intCount += 1
                Next
            End If

            ' With a null or empty Functions list, both menus stay empty and are disabled, so only
            ' Create can be used.
            menuCreate.Enabled = menuCreate.Items.Count > 0
            menuSetCol.Enabled = menuSetCol.Items.Count > 0

            ' Create has no function yet, so it carries the parser for its handler instead.
            btnCreate.Tag = MyParser
            AddHandler btnCreate.Click, AddressOf Me.OnCreateRowAxisFunction

            btnMain.Items.Add(btnCreate)
            btnMain.Items.Add(menuCreate)
            btnMain.Items.Add(menuSetCol)
            Return btnMain
        End Function


        ''' <summary>
        ''' Mirrors the row-axis builder but uses a different icon and wires the column-axis create,
        ''' edit and remove handlers.
        ''' </summary>
        Private Function GetColumnAxisFunctionSplitButton(ByVal MyParser As Parser) As RibbonSplitButton
            Dim btnMain As RibbonSplitButton
            btnMain = New RibbonSplitButton
            btnMain.Text = "Function:"
            btnMain.SmallImage = Me.ImageList16.Images(55)
            Dim btnCreate As New CVRibbonButton
            Dim menuCreate As New RibbonMenu
            Dim menuSetCol As New RibbonMenu

            Dim ParserFunction As Cydalio.OlapParser.ParserFunction
            Dim BtnRemove As CVRibbonButton
            Dim btnEdit As CVRibbonButton
            Dim intCount As Integer

            btnCreate.Text = "Create" & "..."
            menuCreate.Text = "Edit"
            menuSetCol.Text = "Remove"

            If MyParser.Functions IsNot Nothing AndAlso MyParser.Functions.Count > 0 Then
                intCount = 1
                For Each ParserFunction In MyParser.Functions
                    btnEdit = New CVRibbonButton
                    BtnRemove = New CVRibbonButton
                    btnEdit.Text = ParserFunction.GetIdentifier("«Set»")
                    BtnRemove.Text = ParserFunction.GetIdentifier("«Set»")
                    btnEdit.Tag = ParserFunction
                    BtnRemove.Tag = ParserFunction

                    ' These are the column-axis handlers, so an edit or removal here goes to
                    ' OnEditColumnAxisFunction or OnRemoveColumnAxisFunction, not the row-axis
                    ' ones.
                    AddHandler btnEdit.Click, AddressOf Me.OnEditColumnAxisFunction
                    AddHandler BtnRemove.Click, AddressOf Me.OnRemoveColumnAxisFunction

                    menuCreate.Items.Add(btnEdit)
                    menuSetCol.Items.Add(BtnRemove)
                    intCount += 1
                Next
            End If

            menuCreate.Enabled = menuCreate.Items.Count > 0
            menuSetCol.Enabled = menuSetCol.Items.Count > 0

            btnCreate.Tag = MyParser
            AddHandler btnCreate.Click, AddressOf Me.OnCreateColumnAxisFunction

            btnMain.Items.Add(btnCreate)
            btnMain.Items.Add(menuCreate)
            btnMain.Items.Add(menuSetCol)
            Return btnMain
        End Function

#End Region

    End Class

End Namespace
