' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.56.vb.

Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerWindow

    ''' <summary>
    ''' This opens the target of an action or a report. A URL action or a reporting-services report
    ''' gets a new docked multi-report with one sheet, one group and one panel. A drill-through
    ''' action opens a separate drill-through form over the current pivot table. Any other value
    ''' type or action type does nothing.
    ''' </summary>
    Private Sub RunAction(ByRef MyValue As Object)
        Dim MyAction As Cydalio.Connectors.Olap.Action
        Dim MyDockMultiReport As DockMultiReport
        Dim MyGroup As ReportGroupType
        Dim MyPanel As ReportPanelType
        Dim MySheet As ReportSheetType
        Dim MySheets As ReportSheetTypes
        Dim MyDrillThrough As FormDrillThrough
        Dim MyPivotTable As PivotTable
        Dim MyDockMultiReport1 As DockMultiReport
        Dim MyReport As Cydalio.ReportingServices.ObjectModel.Report

        Dim MyGroup1 As ReportGroupType
        Dim MyPanel1 As ReportPanelType
        Dim MySheet1 As ReportSheetType
        Dim MySheets1 As ReportSheetTypes

        Dim MyType As ActionTypeEnum
        Dim MyForm As Form

        If MyValue Is Nothing Then
            Return
        End If

        ' The type test is an exact match, so subclasses of Action or Report fall through and do
        ' nothing.
        If MyValue.GetType Is GetType(Cydalio.Connectors.Olap.Action) Then
            MyAction = CType(MyValue, Cydalio.Connectors.Olap.Action)
            MyType = MyAction.ActionType
            Select Case MyType
                Case ActionTypeEnum.URL
                    ' The layout is built inside out: panel into group, group into sheet, sheet
                    ' into the list. The dock is then created from the finished list.
                    MySheets = New ReportSheetTypes
                    MySheet = New ReportSheetType("Sheet 1", Me.DefaultSettings.WebSheetLayout)
                    MyGroup = New ReportGroupType("Group 1")
                    MyPanel = New ReportPanelType(QueryTypeEnum.WebPage, Nothing, "PowerPanel 1", QueryUsageMode.Normal)
                    MyGroup.ReportPanelTypes.Add(MyPanel)
                    MySheet.ReportGroupTypes.Add(MyGroup)
                    MySheets.Add(MySheet)
                    ' The action's caption replaces the default panel text "PowerPanel 1" only
                    ' when it is non-empty.
                    If Not String.IsNullOrEmpty(MyAction.Caption) Then
                        MyPanel.Text = MyAction.Caption
                    End If
                    MyPanel.Query = MyAction
                    MyForm = Me
                    MyDockMultiReport = New DockMultiReport(MyForm, MySheets)
                    MyDockMultiReport.Text = "Web Action"
                    ' The dock is added, activated and brought to front so it is the visible one.
                    ' IsDocumentChanged is reset so opening it doesn't count as an edit.
                    Me.CurrentPanelViewer.Controls.Add(MyDockMultiReport)
                    Me.CurrentPanelViewer.ActivateControl(MyDockMultiReport)
                    IsDocumentChanged = False
                    MyDockMultiReport.BringToFront()
                Case ActionTypeEnum.DrillThrough
                    MyPivotTable = Me.PivotTable
                    ' Without a current pivot table there is nothing to drill through, so no form
                    ' opens.
                    If MyPivotTable Is Nothing Then
                        Return
                    End If
                    MyDrillThrough = New FormDrillThrough(MyPivotTable, MyAction)
                    MyDrillThrough.Icon = Me.Icon
                    MyDrillThrough.Show()
            End Select
        ElseIf MyValue.GetType Is GetType(Cydalio.ReportingServices.ObjectModel.Report) Then
            MyReport = CType(MyValue, Cydalio.ReportingServices.ObjectModel.Report)
            MySheets1 = New ReportSheetTypes
            MySheet1 = New ReportSheetType("Sheet 1", Me.DefaultSettings.ReportSheetLayout)
            MyGroup1 = New ReportGroupType("Group 1")
            MyPanel1 = New ReportPanelType(QueryTypeEnum.ReportingServices, Nothing, "PowerPanel 1", QueryUsageMode.Normal)
            MyGroup1.ReportPanelTypes.Add(MyPanel1)
            MySheet1.ReportGroupTypes.Add(MyGroup1)
            MySheets1.Add(MySheet1)
            If Not String.IsNullOrEmpty(MyReport.Name) Then
                MyPanel1.Text = MyReport.Name
            End If
            MyPanel1.Query = MyReport
            MyForm = Me
            MyDockMultiReport1 = New DockMultiReport(MyForm, MySheets1)
            ' Long names are cut for the title. For example, a 40-character name becomes its first
            ' 35 characters plus "...", 38 in all. Names of 35 characters or fewer, and a null
            ' name (Len gives 0), are used unchanged.
            If Len(MyReport.Name) > 35 Then
                MyDockMultiReport1.Text = MyReport.Name.Substring(0, System.Math.Min(35, Len(MyReport.Name))) & "..."
            Else
                MyDockMultiReport1.Text = MyReport.Name
            End If
            Me.CurrentPanelViewer.Controls.Add(MyDockMultiReport1)
            Me.CurrentPanelViewer.ActivateControl(MyDockMultiReport1)
            IsDocumentChanged = False
            MyDockMultiReport1.BringToFront()
        End If
    End Sub

End Class
