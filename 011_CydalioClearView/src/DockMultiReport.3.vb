' Turns an object handed over for a new window into a one-sheet report shown in this dock's sheet
' controller, or passes a finished sheet collection on to a hosting form. OnNewWindowInSheet picks
' a branch by the object's runtime type. Each branch wraps the object in one panel, inside one
' group, inside one sheet. It then registers a SheetSource for that sheet with SheetController,
' initializes it, makes it current and executes it. ExecuteReportSheets looks for
' IExecuteDocuments on MyOwner first and then on ParentForm, and hands the sheets to the first
' form that has it.
Imports System.Reflection.Assembly
Imports C1.C1Report
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Win.CSharp
Imports Cydalio.Win.OLAP.Visualization
Imports Cydalio.Win.Connection
Imports Cydalio.ReportingServices

Partial Public Class DockMultiReport
    Inherits Cydalio.Win.OLAP.Source.CVMultiReport

#Region "New Window"
    ''' <summary>
    ''' Builds and runs a single-panel sheet for the given object; Nothing returns at once, and an
    ''' object whose type matches no case falls through the Select without creating anything, since
    ''' there is no Case Else.
    ''' </summary>
    Private Sub OnNewWindowInSheet(ByVal MyData As Object)

        If MyData Is Nothing Then Exit Sub

        ' Select Case True tests the cases in order and runs only the first true one. The first
        ' three compare BaseType, so they match direct subclasses of PivotTable,
        ' SegmentationControl or RankTrendTable, but not those classes themselves or deeper
        ' descendants. The last four compare the exact type, so subclasses of those types do not
        ' match.
        Select Case True
            Case MyData.GetType.BaseType Is GetType(PivotTable)

                ' basically this is the way how the multiple result will be produced.
                Dim pt As PivotTable = MyData

                ' An invalid pivot table yields no sheet and no sheet source at all.
                If Not pt.IsValid Then Exit Sub

                Dim MyReportSheets As ReportSheetTypes = New ReportSheetTypes

                Dim MySheet As ReportSheetType = New ReportSheetType("Sheet 1", Me.MySolution)

                Dim MyReportGroup As Cydalio.Solutions.ReportGroupType = _
                    New Cydalio.Solutions.ReportGroupType("Group 1")

                Dim MyPanelType As ReportPanelType

                ' The panel caption comes from the cube title, and VisualControls mode is the
                ' value the Execute gate below checks against.
                MyPanelType = New ReportPanelType(pt.CubeTitle, pt, "PowerPanel 1", QueryUsageMode.VisualControls)

                MyReportGroup.ReportPanelTypes.Add(MyPanelType)
                MySheet.ReportGroupTypes.Add(MyReportGroup)
                MyReportSheets.Add(MySheet)

                ' The same four steps end every branch: the source is added to the controller's
                ' collection, then initialized, then made current, and only after that executed.
                Dim MySheetSource As SheetSource = New SheetSource(Me, MySheet)
                MySheetSource.SheetName = MySheet.Text
                Me.SheetController.SheetSources.Add(MySheetSource)
                MySheetSource.Initialize()
                Me.SheetController.UseSheetSource(MySheetSource)

                ' The mode passed at construction was VisualControls, so this gate lets Execute
                ' run unless ReportPanelType alters the mode it was given.
                If MyPanelType.QueryUsageMode = QueryUsageMode.VisualControls Then
                    MySheetSource.Execute()
                End If

            Case MyData.GetType.BaseType Is GetType(SegmentationControl)

                ' Segmentation panels use PanelCaption for the caption and the Segmentation usage
                ' mode, which is also the value the Execute gate below tests.
                Dim seg As SegmentationControl = CType(MyData, SegmentationControl)

                Dim MyReportSheets As ReportSheetTypes = New ReportSheetTypes

                Dim MySheet As ReportSheetType = New ReportSheetType("Sheet 1", Me.MySolution)

                Dim MyReportGroup As Cydalio.Solutions.ReportGroupType = _
                    New Cydalio.Solutions.ReportGroupType("Group 1")

                Dim MyPanelType As ReportPanelType = New ReportPanelType(seg.PanelCaption, seg, "PowerPanel 1", QueryUsageMode.Segmentation)

                MyReportGroup.ReportPanelTypes.Add(MyPanelType)
                MySheet.ReportGroupTypes.Add(MyReportGroup)
                MyReportSheets.Add(MySheet)

                Dim MySheetSource As SheetSource = New SheetSource(Me, MySheet)
                MySheetSource.SheetName = MySheet.Text
                Me.SheetController.SheetSources.Add(MySheetSource)
                MySheetSource.Initialize()
                Me.SheetController.UseSheetSource(MySheetSource)

                If MyPanelType.QueryUsageMode = QueryUsageMode.Segmentation Then
                    MySheetSource.Execute()
                End If

            ' Unlike the pivot branch, a rank-trend table is not checked for validity before its
            ' sheet is built and run.
            Case MyData.GetType.BaseType Is GetType(RankTrendTable)

                ' basically this is the way how the multiple result will be produced.
                Dim MyTable As RankTrendTable = MyData

                Dim MyReportSheets As ReportSheetTypes = New ReportSheetTypes

                Dim MySheet As ReportSheetType = New ReportSheetType("Sheet 1", Me.MySolution)

                Dim MyReportGroup As Cydalio.Solutions.ReportGroupType = _
                    New Cydalio.Solutions.ReportGroupType("Group 1")

                Dim MyPanelType As ReportPanelType

                ' The RankTrend mode given here is the one compared before executing.
                MyPanelType = New ReportPanelType(MyTable.PanelCaption, MyTable, "PowerPanel 1", QueryUsageMode.RankTrend)

                MyReportGroup.ReportPanelTypes.Add(MyPanelType)
                MySheet.ReportGroupTypes.Add(MyReportGroup)
                MyReportSheets.Add(MySheet)

                Dim MySheetSource As SheetSource = New SheetSource(Me, MySheet)
                MySheetSource.SheetName = MySheet.Text
                Me.SheetController.SheetSources.Add(MySheetSource)
                MySheetSource.Initialize()
                Me.SheetController.UseSheetSource(MySheetSource)

                If MyPanelType.QueryUsageMode = QueryUsageMode.RankTrend Then
                    MySheetSource.Execute()
                End If

            ' Matched by exact type; the KPI viewer's Caption becomes the panel caption under
            ' VisualControls mode.
            Case MyData.GetType Is GetType(KPIViewerSource)

                Dim kv As KPIViewerSource = MyData

                Dim MyReportSheets As ReportSheetTypes = New ReportSheetTypes

                Dim MySheet As ReportSheetType = New ReportSheetType("Sheet 1", Me.MySolution)

                Dim MyKpi As ReportGroupType = New ReportGroupType("Group 1")

                Dim MyPanelType As ReportPanelType

                MyPanelType = New ReportPanelType(kv.Caption, kv, "PowerPanel 1", QueryUsageMode.VisualControls)

                MyKpi.ReportPanelTypes.Add(MyPanelType)
                MySheet.ReportGroupTypes.Add(MyKpi)
                MyReportSheets.Add(MySheet)

                Dim MySheetSource As SheetSource = New SheetSource(Me, MySheet)
                MySheetSource.SheetName = MySheet.Text
                Me.SheetController.SheetSources.Add(MySheetSource)
                MySheetSource.Initialize()
                Me.SheetController.UseSheetSource(MySheetSource)

                If MyPanelType.QueryUsageMode = QueryUsageMode.VisualControls Then
                    MySheetSource.Execute()
                End If

            ' SQL tables are executed with no mode check once the source is current.
            Case MyData.GetType Is GetType(SQLTable)

                Dim MySQL As SQLTable = MyData

                Dim MyReportSheets As ReportSheetTypes = New ReportSheetTypes

                Dim MySheet As ReportSheetType = New ReportSheetType("Sheet 1", Me.MySolution)

                Dim MyReportGroup As Cydalio.Solutions.ReportGroupType = _
                    New Cydalio.Solutions.ReportGroupType("Group 1")

                Dim MyPanelType As ReportPanelType = New ReportPanelType(MySQL.PanelCaption, MySQL, "PowerPanel 1", QueryUsageMode.VisualControls)

                MyReportGroup.ReportPanelTypes.Add(MyPanelType)
                MySheet.ReportGroupTypes.Add(MyReportGroup)
                MyReportSheets.Add(MySheet)

                Dim MySheetSource As SheetSource = New SheetSource(Me, MySheet)
                MySheetSource.SheetName = MySheet.Text
                Me.SheetController.SheetSources.Add(MySheetSource)
                MySheetSource.Initialize()
                Me.SheetController.UseSheetSource(MySheetSource)
                MySheetSource.Execute()

            ' The web browser source supplies its panel caption through MyString and is executed
            ' unconditionally, like the SQL branch.
            Case MyData.GetType Is GetType(WebBrowserSource)

                Dim MySource As WebBrowserSource = MyData

                Dim MyReportSheets As ReportSheetTypes = New ReportSheetTypes

                Dim MySheet As ReportSheetType = New ReportSheetType("Sheet 1", Me.MySolution)

                Dim MyReportGroup As Cydalio.Solutions.ReportGroupType = _
                    New Cydalio.Solutions.ReportGroupType("Group 1")

                Dim MyPanelType As ReportPanelType = New ReportPanelType(MySource.MyString, MySource, "PowerPanel 1", QueryUsageMode.VisualControls)

                MyReportGroup.ReportPanelTypes.Add(MyPanelType)
                MySheet.ReportGroupTypes.Add(MyReportGroup)
                MyReportSheets.Add(MySheet)

                Dim MySheetSource As SheetSource = New SheetSource(Me, MySheet)
                MySheetSource.SheetName = MySheet.Text
                Me.SheetController.SheetSources.Add(MySheetSource)
                MySheetSource.Initialize()
                Me.SheetController.UseSheetSource(MySheetSource)
                MySheetSource.Execute()

            ' The caption for a report viewer panel is the title of the report it currently shows.
            Case MyData.GetType Is GetType(ReportViewerSource)

                Dim MyReport As ReportViewerSource = MyData

                Dim MyReportSheets As ReportSheetTypes = New ReportSheetTypes

                Dim MySheet As ReportSheetType = New ReportSheetType("Sheet 1", Me.MySolution)

                Dim MyReportGroup As Cydalio.Solutions.ReportGroupType = _
                    New Cydalio.Solutions.ReportGroupType("Group 1")

                Dim MyPanelType As ReportPanelType = New ReportPanelType(MyReport.CurrentReportTitle, MyReport,
                                                                         "PowerPanel 1", QueryUsageMode.VisualControls)

                MyReportGroup.ReportPanelTypes.Add(MyPanelType)
                MySheet.ReportGroupTypes.Add(MyReportGroup)
                MyReportSheets.Add(MySheet)

                Dim MySheetSource As SheetSource = New SheetSource(Me, MySheet)
                MySheetSource.SheetName = MySheet.Text
                Me.SheetController.SheetSources.Add(MySheetSource)
                MySheetSource.Initialize()
                Me.SheetController.UseSheetSource(MySheetSource)
                MySheetSource.Execute()

        End Select

    End Sub

    ''' <summary>
    ''' Delivers a prepared sheet collection to a form implementing IExecuteDocuments, trying the
    ''' owner before the parent form. If neither implements it, the sheets are not executed and no
    ''' error is raised.
    ''' </summary>
    Private Sub ExecuteReportSheets(ByVal MyReportSheets As ReportSheetTypes)
        With Me

            Dim MyForm2 As Form
            ' CType yields Nothing when MyOwner is Nothing, but throws InvalidCastException if
            ' MyOwner is set to something that is not a Form.
            MyForm2 = CType(.MyOwner, Form)

            Dim MyType, MyType2 As Type

            Dim bRes As Boolean = (Not MyForm2 Is Nothing)

            If bRes Then

                ' GetInterface searches by the interface's full name and returns Nothing when the
                ' form's type does not implement it. That Nothing is what makes bRes false below.
                MyType = MyForm2.GetType.GetInterface(GetType(IExecuteDocuments).ToString)

                bRes = (Not MyType Is Nothing) AndAlso MyType.IsInterface

                If bRes Then

                    CType(MyForm2, IExecuteDocuments).Execute(MyReportSheets, True)

                    ' Leaving here makes the owner take precedence, so the sheets are executed at
                    ' most once even if the parent form also implements the interface.
                    Exit Sub
                End If
            End If

            ' Fallback reached only when there is no owner form or the owner lacks
            ' IExecuteDocuments.
            MyForm2 = CType(.ParentForm, Form)

            bRes = (Not MyForm2 Is Nothing)

            If bRes Then

                ' Same name-based interface lookup as for the owner, applied to the parent form.
                MyType2 = MyForm2.GetType.GetInterface(GetType(IExecuteDocuments).ToString)

                bRes = (Not MyType2 Is Nothing) AndAlso MyType2.IsInterface

                If bRes Then

                    CType(MyForm2, IExecuteDocuments).Execute(MyReportSheets, True)

                End If
            End If

        End With
    End Sub

#End Region

End Class
