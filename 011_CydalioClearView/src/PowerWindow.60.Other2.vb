' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.60.vb.

Imports cfi = Cydalio.Common.FileIO
Imports Cydalio.Common
Imports Cydalio.Common.Parameters
Imports Cydalio.Common.Errors
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.ClearView.Repositories
Imports Cydalio.Common.Data
Imports Cydalio.Common.Security
Imports Cydalio.Common.Data.IBaseMeasureDataSource
Imports Cydalio.Common.Data.Common
Imports Cydalio.Win.SQL
Imports Cydalio.DBServer
Imports Cydalio.Win.Connection
Imports C1.Win.C1Ribbon
Imports Cydalio.OlapServer.Constants
Imports Cydalio.Win.Controls.Threading
Imports Cydalio.OlapServer
Imports Cydalio.Win.Controls.Editors
Imports C1.C1Excel
Imports Cydalio.Win.Controls.Ribbon
Imports Cydalio.ReportingServices
Imports Cydalio.Common.Enums.Documents
Imports Cydalio.Common.Themes
Imports DateDiff = Cydalio.Common.Data.Common.DateDiff
Imports Cydalio.Common.Enums.Reports

Partial Public Class PowerWindow

    ''' <summary>
    ''' Builds the pivot-options ribbon items: three display-mode toggles and five check boxes. The
    ''' whole build runs only while RibbonPivotOptions is empty, so repeated calls add no duplicate
    ''' items or handlers. The check boxes go into RibbonPivotShowHideOptions, the toggles into
    ''' RibbonPivotOptions, and all eight are wired to OnPivotOptions.
    ''' </summary>
    Private Sub PreparePivotOptionsMenus()
        If Me.RibbonPivotOptions.Items.Count > 0 Then Exit Sub

        '-------------------------------------------------------------------------------
        ' OLAP Options
        '-------------------------------------------------------------------------------
        RTGReportType = New C1.Win.C1Ribbon.RibbonToggleGroup

        '------------------------------------------------------------------------------
        ' Pivot View Mode
        '------------------------------------------------------------------------------
        MenuPivotDisplaySimple = New C1.Win.C1Ribbon.RibbonToggleButton
        ' Assigning new instances to the form fields matters because OnPivotOptions identifies
        ' senders by comparing them to these fields.
        MenuPivotDisplayPivot = New C1.Win.C1Ribbon.RibbonToggleButton
        MenuPivotDisplayTable = New C1.Win.C1Ribbon.RibbonToggleButton
        '------------------------------------------------------------------------------
        ' Pivot Show/Hide Options
        '------------------------------------------------------------------------------
        MenuPivotShowHideHeaders = New C1.Win.C1Ribbon.RibbonCheckBox
        MenuPivotShowHideRows = New C1.Win.C1Ribbon.RibbonCheckBox
        MenuPivotShowHideColumns = New C1.Win.C1Ribbon.RibbonCheckBox

        '------------------------------------------------------------------------------
        ' Pivot Auto-Resize Options
        '------------------------------------------------------------------------------
        MenuAutoResizeRows = New C1.Win.C1Ribbon.RibbonCheckBox
        MenuAutoResizeColumns = New C1.Win.C1Ribbon.RibbonCheckBox

        '------------------------------------------------------------------------------
        Me.RibbonPivotShowHideOptions.Items.Add(Me.MenuPivotShowHideHeaders)
        Me.RibbonPivotShowHideOptions.Items.Add(Me.MenuPivotShowHideRows)
        Me.RibbonPivotShowHideOptions.Items.Add(Me.MenuPivotShowHideColumns)
        Me.RibbonPivotShowHideOptions.Items.Add(New RibbonSeparator)
        Me.RibbonPivotShowHideOptions.Items.Add(Me.MenuAutoResizeRows)
        Me.RibbonPivotShowHideOptions.Items.Add(Me.MenuAutoResizeColumns)
        ' Adding these items is what makes RibbonPivotOptions non-empty, so a later call stops at
        ' the guard.
        Me.RibbonPivotOptions.Items.Add(Me.MenuPivotDisplaySimple)
        Me.RibbonPivotOptions.Items.Add(Me.MenuPivotDisplayPivot)
        Me.RibbonPivotOptions.Items.Add(Me.MenuPivotDisplayTable)

        '------------------------------------------------------------------------------
        ' RTGReportType
        '------------------------------------------------------------------------------
        Me.RTGReportType.Name = "RTGReportType"
        '------------------------------------------------------------------------------
        ' MenuPivotDisplaySimple
        '------------------------------------------------------------------------------
        Me.MenuPivotDisplaySimple.Name = "RTReportTypeSimple"
        ' Only Simple starts pressed; the Pivot and Table toggles start unpressed.
        Me.MenuPivotDisplaySimple.Pressed = True
        Me.MenuPivotDisplaySimple.ToolTip = My.Resources.PivotDisplaySimpleToolTip

        '------------------------------------------------------------------------------
        ' MenuPivotDisplayPivot
        '------------------------------------------------------------------------------
        Me.MenuPivotDisplayPivot.Name = "RTReportTypePivot"
        Me.MenuPivotDisplayPivot.ToolTip = My.Resources.PivotDisplayPivotToolTip

        '------------------------------------------------------------------------------
        ' MenuPivotDisplayTable
        '------------------------------------------------------------------------------
        Me.MenuPivotDisplayTable.Name = "RTReportTypeTable"
        Me.MenuPivotDisplayTable.ToolTip = My.Resources.PivotDisplayTableToolTip
        ' The Table toggle starts disabled, so its Click handler below cannot be reached by the
        ' user until something enables it.
        Me.MenuPivotDisplayTable.Enabled = False
        '------------------------------------------------------------------------------
        ' MenuPivotShowHideHeaders
        '------------------------------------------------------------------------------
        Me.MenuPivotShowHideHeaders.Name = "RTBReportShowHideHeaders"
        Me.MenuPivotShowHideHeaders.ToolTip = My.Resources.PivotShowHideHeadersToolTip

        '------------------------------------------------------------------------------
        ' MenuPivotShowHideRows
        '------------------------------------------------------------------------------
        Me.MenuPivotShowHideRows.Name = "RTBReportShowHideRows"
        Me.MenuPivotShowHideRows.ToolTip = My.Resources.PivotShowHideRowsToolTip
        '------------------------------------------------------------------------------
        ' MenuPivotShowHideColumns
        '------------------------------------------------------------------------------
        Me.MenuPivotShowHideColumns.Name = "RTBReportShowHideColumns"
        Me.MenuPivotShowHideColumns.ToolTip = My.Resources.PivotShowHideColumnsToolTip

        '------------------------------------------------------------------------------
        ' MenuAutoResizeRows
        '------------------------------------------------------------------------------
        Me.MenuAutoResizeRows.Name = "MenuAutoResizeRows"
        Me.MenuAutoResizeRows.ToolTip = My.Resources.AutoResizeRowsToolTip

        '------------------------------------------------------------------------------
        ' MenuAutoResizeColumns
        '------------------------------------------------------------------------------
        Me.MenuAutoResizeColumns.Name = "MenuAutoResizeColumns"
        Me.MenuAutoResizeColumns.ToolTip = My.Resources.AutoResizeColumnsToolTip

        '------------------------------------------------------------------------------
        Me.RibbonPivotOptions.Text = My.Resources.PivotOptionsText
        Me.MenuPivotDisplaySimple.ToolTip = My.Resources.PivotDisplaySimpleToolTip
        Me.MenuPivotDisplayPivot.ToolTip = My.Resources.PivotDisplayPivotToolTip
        Me.MenuPivotDisplayTable.ToolTip = My.Resources.PivotDisplayTableToolTip
        ' All eight items share one handler, which tells them apart only by reference identity
        ' against the fields set above.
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
    ''' Applies the clicked option to the current report element. CType throws if that element is
    ''' not a PivotTable, and a Nothing element exits quietly.
    ''' </summary>
    Private Sub OnPivotOptions(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyPivot As Cydalio.Win.OLAP.PivotTable = Nothing

        If MySender Is Nothing Then Exit Sub

        MyPivot = CType(Me.CurrentReportElement, Cydalio.Win.OLAP.PivotTable)
        If MyPivot Is Nothing Then Exit Sub

        ' Is compares references, so a sender that is none of the eight fields matches no branch
        ' and nothing changes.
        Select Case True
            Case MySender Is Me.MenuPivotDisplaySimple
                ' The three display-mode branches only set DisplayMode; they do not call
                ' UpdateRegisteredPivotUserInterfaces as the toggles below do.
                MyPivot.DisplayMode = Cydalio.Olap.Data.PivotDisplayMode.Simple
            Case MySender Is Me.MenuPivotDisplayPivot
                MyPivot.DisplayMode = Cydalio.Olap.Data.PivotDisplayMode.Default
            Case MySender Is Me.MenuPivotDisplayTable
                MyPivot.DisplayMode = Cydalio.Olap.Data.PivotDisplayMode.Table
            ' Each of the five check-box branches flips its property, for example HeadersVisible
            ' True becomes False. It then passes the pivot to UpdateRegisteredPivotUserInterfaces.
            Case MySender Is Me.MenuPivotShowHideHeaders
                MyPivot.HeadersVisible = Not MyPivot.HeadersVisible
                UpdateRegisteredPivotUserInterfaces(MyPivot)
            Case MySender Is Me.MenuPivotShowHideRows
                MyPivot.RowsVisible = Not MyPivot.RowsVisible
                UpdateRegisteredPivotUserInterfaces(MyPivot)
            Case MySender Is Me.MenuPivotShowHideColumns
                MyPivot.ColumnsVisible = Not MyPivot.ColumnsVisible
                UpdateRegisteredPivotUserInterfaces(MyPivot)
            Case MySender Is Me.MenuAutoResizeRows
                MyPivot.ResizeRowsAuto = Not MyPivot.ResizeRowsAuto
                UpdateRegisteredPivotUserInterfaces(MyPivot)
            Case MySender Is Me.MenuAutoResizeColumns
                MyPivot.AutoResizeColumns = Not MyPivot.AutoResizeColumns
                UpdateRegisteredPivotUserInterfaces(MyPivot)
        End Select

    End Sub

End Class
