' Builds the ribbon's pivot option controls once and sends their clicks to the form's pivot table.
' PreparePivotOptionsMenus creates three display-mode toggle buttons and five check boxes, places
' them in two ribbon groups, and attaches all eight to OnPivotOptions. OnPivotOptions either sets
' the table's display mode or flips one of its boolean settings. After a flip it passes the table
' to InitialisePivotOptionsMenus. RSBPivotOptions_Click opens a modal options dialog on the same
' table. Both click handlers do nothing when the sender or Me.PivotTable is Nothing.
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Solutions
Imports Lormetro.Client.net2
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.OLAP
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Olap.Data
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "New UI Elements"
#End Region

    Private Sub PreparePivotOptionsMenus()

        ' A non-empty display group means the controls were already built. Without this return, a
        ' second call would add another full set of buttons and check boxes to both groups.
        If Me.RGPivotOptionsDisplay.Items.Count > 0 Then Return

        ' Button Toggle Group 
        RTGReportType = New RibbonToggleGroup

        ' Toggle Buttons
        Me.MenuPivotDisplaySimple = New RibbonToggleButton
        Me.MenuPivotDisplayPivot = New RibbonToggleButton
        Me.MenuPivotDisplayTable = New RibbonToggleButton

        ' Check Boxes
        Me.MenuPivotShowHideHeaders = New RibbonCheckBox
        Me.MenuPivotShowHideRows = New RibbonCheckBox
        Me.MenuPivotShowHideColumns = New RibbonCheckBox
        Me.MenuAutoResizeRows = New RibbonCheckBox
        Me.MenuAutoResizeColumns = New RibbonCheckBox

        ' The order of these Add calls sets the order the items appear in the group. The separator
        ' splits the three show/hide items from the two auto-resize items.
        Me.RGPivotOptionsShowHide.Items.Add(MenuPivotShowHideHeaders)
        Me.RGPivotOptionsShowHide.Items.Add(MenuPivotShowHideRows)
        Me.RGPivotOptionsShowHide.Items.Add(MenuPivotShowHideColumns)
        Me.RGPivotOptionsShowHide.Items.Add(New RibbonSeparator)
        Me.RGPivotOptionsShowHide.Items.Add(MenuAutoResizeRows)
        Me.RGPivotOptionsShowHide.Items.Add(MenuAutoResizeColumns)

        Me.RGPivotOptionsDisplay.Items.Add(MenuPivotDisplaySimple)
        Me.RGPivotOptionsDisplay.Items.Add(MenuPivotDisplayPivot)
        Me.RGPivotOptionsDisplay.Items.Add(MenuPivotDisplayTable)

        RTGReportType.Name = "RTGReportType"

#Region "MenuPivotDisplaySimple"
        MenuPivotDisplaySimple.Name = "RTReportTypeSimple"
        ' Simple is the only display button set Pressed here, so the ribbon opens with that mode
        ' shown as selected.
        MenuPivotDisplaySimple.Pressed = True
        MenuPivotDisplaySimple.SmallImage = My.Resources.Simple
#End Region

#Region "MenuPivotDisplayPivot"
        MenuPivotDisplayPivot.Name = "RTReportTypePivot"
        MenuPivotDisplayPivot.SmallImage = My.Resources.Pivot
#End Region

#Region "MenuPivotDisplayTable"
        MenuPivotDisplayTable.Name = "RTReportTypeTable"
        MenuPivotDisplayTable.SmallImage = My.Resources.Table
        ' While this button is disabled, the Table case in OnPivotOptions cannot be reached from
        ' the ribbon.
        MenuPivotDisplayTable.Enabled = False
#End Region

#Region "MenuPivotShowHideHeaders"
        MenuPivotShowHideHeaders.Name = "RTBReportShowHideHeaders"
        MenuPivotShowHideHeaders.SmallImage = My.Resources.Header
#End Region

#Region "MenuPivotShowHideRows"
        MenuPivotShowHideRows.Name = "RTBReportShowHideRows"
        MenuPivotShowHideRows.SmallImage = My.Resources.Row
#End Region

#Region "MenuPivotShowHideColumns"
        MenuPivotShowHideColumns.Name = "RTBReportShowHideColumns"
        MenuPivotShowHideColumns.SmallImage = My.Resources.Column
#End Region

        ' Check Box (State)
        MenuAutoResizeRows.Name = "MenuAutoResizeRows"
        MenuAutoResizeRows.SmallImage = My.Resources.AutoResizeRows

        ' Check Box (State)
        MenuAutoResizeColumns.Name = "MenuAutoResizeColumns"
        MenuAutoResizeColumns.SmallImage = My.Resources.AutoResizeColumns

        Me.RGPivotOptionsDisplay.Image = My.Resources.ReportType

        MenuPivotDisplaySimple.SmallImage = My.Resources.Simple
        MenuPivotDisplayPivot.SmallImage = My.Resources.Pivot
        MenuPivotDisplayTable.SmallImage = My.Resources.Table

        ' All eight controls share one handler. OnPivotOptions tells them apart by comparing the
        ' sender's reference against each field.
        AddHandler Me.MenuPivotDisplaySimple.Click, AddressOf Me.OnPivotOptions
        AddHandler Me.MenuPivotDisplayPivot.Click, AddressOf Me.OnPivotOptions
        AddHandler Me.MenuPivotDisplayTable.Click, AddressOf Me.OnPivotOptions
        AddHandler Me.MenuPivotShowHideHeaders.Click, AddressOf Me.OnPivotOptions
        AddHandler Me.MenuPivotShowHideRows.Click, AddressOf Me.OnPivotOptions
        AddHandler Me.MenuPivotShowHideColumns.Click, AddressOf Me.OnPivotOptions
        AddHandler Me.MenuAutoResizeRows.Click, AddressOf Me.OnPivotOptions
        AddHandler Me.MenuAutoResizeColumns.Click, AddressOf Me.OnPivotOptions

    End Sub

    ''' <summary>
    ''' Shows a modal FormTableOptions dialog built from the current pivot table and the form's
    ''' ColorSchema. The Finally block disposes the dialog whether ShowDialog returns normally or
    ''' throws.
    ''' </summary>
    Private Sub RSBPivotOptions_Click(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim ThisPivotTable As PivotTable = Nothing
        Dim ThisPivotTableOptions As FormTableOptions = Nothing

        If MySender Is Nothing Then Return

        ThisPivotTable = Me.PivotTable
        If ThisPivotTable Is Nothing Then Return

        ' The dialog is constructed before the Try, so if the constructor fails there is no
        ' instance for the Finally block to dispose.
        ThisPivotTableOptions = New FormTableOptions(ThisPivotTable, Me.ColorSchema)

        Try

            ThisPivotTableOptions.InitialiseControls()
            ' Accepting the dialog writes the options onto the pivot table itself.
            ThisPivotTableOptions.ShowDialog(Me)

        Finally
            If ThisPivotTableOptions IsNot Nothing Then ThisPivotTableOptions.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Shared click handler for every pivot option control built in PreparePivotOptionsMenus. It
    ''' applies that control's setting directly to Me.PivotTable.
    ''' </summary>
    Private Sub OnPivotOptions(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        Dim ThisPivotTable As PivotTable = Nothing

        If MySender Is Nothing Then Return

        ThisPivotTable = Me.PivotTable
        If ThisPivotTable Is Nothing Then Return

        ' Select Case True runs the first Case whose expression is True, so only the branch for
        ' the clicked control runs. A sender matching none of them changes nothing.
        Select Case True

            ' PivotTable Display Options
            Case MySender Is Me.MenuPivotDisplaySimple
                ' The three display cases only assign DisplayMode. Unlike the toggle cases, they
                ' do not call InitialisePivotOptionsMenus.
                ThisPivotTable.DisplayMode = PivotDisplayMode.Simple

            Case MySender Is Me.MenuPivotDisplayPivot
                ThisPivotTable.DisplayMode = PivotDisplayMode.Pivot

            Case MySender Is Me.MenuPivotDisplayTable
                ThisPivotTable.DisplayMode = PivotDisplayMode.Table

            ' PivotTable Toggle Options
            Case MySender Is Me.MenuPivotShowHideHeaders
                ' Each toggle flips the table's current value rather than reading the check box,
                ' so a True ShowHeaders becomes False. The updated table is then handed to
                ' InitialisePivotOptionsMenus.
                ThisPivotTable.ShowHeaders = Not ThisPivotTable.ShowHeaders
                Me.InitialisePivotOptionsMenus(ThisPivotTable)

            Case MySender Is Me.MenuPivotShowHideRows
                ThisPivotTable.ShowFixedRows = Not ThisPivotTable.ShowFixedRows
                Me.InitialisePivotOptionsMenus(ThisPivotTable)

            Case MySender Is Me.MenuPivotShowHideColumns
                ThisPivotTable.ShowFixedColumns = Not ThisPivotTable.ShowFixedColumns
                Me.InitialisePivotOptionsMenus(ThisPivotTable)

            Case MySender Is Me.MenuAutoResizeRows
                ' This branch follows the same pattern: if AutoResizeRows is False it becomes
                ' True, and then the menus are passed the changed table.
                ThisPivotTable.AutoResizeRows = Not ThisPivotTable.AutoResizeRows
                Me.InitialisePivotOptionsMenus(ThisPivotTable)

            Case MySender Is Me.MenuAutoResizeColumns
                ThisPivotTable.AutoResizeColumns = Not ThisPivotTable.AutoResizeColumns
                Me.InitialisePivotOptionsMenus(ThisPivotTable)

        End Select

    End Sub

End Class
