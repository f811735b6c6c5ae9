' Left out (README): written for another design of the form (controls, history and pivot objects its designer does not hold); the plain versions the built form needs are in PowerMDXDesigner.Gaps.vb.
#Region "IMPORTS"


Imports C1Chart = C1.Win.C1Chart
Imports C1.Win.C1FlexGrid

Imports Cydalio.Connectors.Olap
Imports Cydalio.ReportingServices
Imports Cydalio.Common.Constants

Imports C1.Win.C1Report
Imports C1.Win.C1Ribbon
Imports C1.C1Excel
Imports C1.Win.C1SuperTooltip
Imports C1.C1Excel.Constants


Imports C1.Win.C1Command


Imports C1.Win.C1Input
Imports Cydalio.Win.Connection
Imports Cydalio.DBServer
Imports Cydalio.Connectors.Sql
Imports Cydalio.Common
Imports Cydalio.Win.Controls

#End Region

Partial Public Class PowerMDXDesigner
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Sets up the form's appearance and rebuilds the measure-group menu. Each stage runs in its
    ''' own Try, so a failure is handed to Register.appEx and the later stages still run. The method
    ''' loads the window icon from an embedded resource, gives panels their images, configures the
    ''' two rulers and sets the report designer panel's location. It then clears MeasureGroupsMenu
    ''' and, from the selected level of CurrentHierarchy, adds one button per measure group that has
    ''' measures, plus a leading "All" button; every button shares OnMeasureGroupSelected, with the
    ''' Tag telling them apart. If CurrentHierarchy is not set when this runs, the menu stays empty.
    ''' </summary>
    Friend Sub InitialiseControls()
        Try
            ' Instantiate an Assembly.
            Dim assembly_i As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            ' Obtain a stream to the carefully embedded resource.
            Using stream As System.IO.Stream = assembly_i.GetManifestResourceStream("PowerPanels24.ico")
                ' Use the stream object to display the iconic resource.
                Dim icon_i As New System.Drawing.Icon(stream)
                ' Display the icon in the main window.
                If Not icon_i Is Nothing Then
                    ' If opening the stream or building the icon throws, control jumps to the
                    ' Catch and the form keeps the icon it already had.
                    Me.Icon = icon_i
                End If
            End Using
        Catch ex As Exception
            Register.appEx(ex)
        End Try

        Try
            ' The ImageIndex values assigned below are positions in IconsImageList, attached here
            ' before they are used.
            Me.mrdVirtualTab.ImageList = Me.IconsImageList

            Me.QueriesP.ImageIndex = ImageIndex.Retail
            Me.ToolsP.ImageIndex = ImageIndex.Dock
            Me.VariablesP.ImageIndex = ImageIndex.Variables
            Me.HelpP.ImageIndex = ImageIndex.Help
            Me.OptionsP.ImageIndex = ImageIndex.Employee
            Me.RR_MeasuresPanel.ImageIndex = ImageIndex.Measures

            Me.SearchPanel.ImageIndex = ImageIndex.Search
            Me.FormatP.ImageIndex = ImageIndex.Format
            Me.QueryDesignerP.ImageIndex = ImageIndex.QueryDesigner
            Me.HotTabPanel1.ImageIndex = ImageIndex.PowerClass
            Me.RR_QueryDesignerPanel1.ImageIndex = ImageIndex.ProductSKU
            Me.RR_ZoomPanel.ImageIndex = ImageIndex.ZoomIn
            Me.FoProp_Panel.ImageIndex = ImageIndex.EditFont
            Me.FoListPanel.ImageIndex = ImageIndex.ProductSKU
            Me.RR_FillRuleChartPanel.ImageIndex = ImageIndex.Chart
            Me.RR_PivotGridFormatPanel.ImageIndex = ImageIndex.Format

            Me.FolderBrowserP.ImageIndex = ImageIndex.FolderBlue

            Me.JoinsPanel.ImageIndex = ImageIndex.Database
            Me.GraphicsPanel.ImageIndex = ImageIndex.Image
            Me.DataDictionaryP.ImageIndex = ImageIndex.DataDictionary
            Me.ReportFilesP.ImageIndex = ImageIndex.File
            Me.ReportQueryP.ImageIndex = ImageIndex.Query
            Me.ReportHierarchyP.ImageIndex = ImageIndex.HierarchyFolder
            Me.RR_SingleDimensionPanel.ImageIndex = ImageIndex.Dimension
            Me.RR_FillRuleChartPanel.ImageIndex = ImageIndex.Chart
        Catch ex As Exception
            Register.appEx(ex)
        End Try

        Try
            Me.Ruler1.Orientation = Ruler.MeasurementOrientation.Horizontal
            Me.Ruler1.BackColor = Color.LightBlue


            ' Only the vertical ruler gets an explicit Scale of 10 by 10; the horizontal one keeps
            ' the scale it already has.
            Me.Ruler2.Scale = New Drawing.Point(10, 10)
            Me.Ruler2.Orientation = Ruler.MeasurementOrientation.Vertical
            Me.Ruler2.BackColor = Color.LightBlue
        Catch ex As Exception
            Register.appEx(ex)
        End Try

        Try
            Me.ReportDesignerPanel.PanelLocation = ImageIndex.Closed


        Catch ex As Exception
            Register.appEx(ex)
        End Try

        ' Clearing happens before any rebuild, so when the steps below add nothing the menu ends
        ' up empty rather than showing buttons from an earlier hierarchy.
        Me.MeasureGroupsMenu.Items.Clear()

        Try

            ' A missing hierarchy, or one with no levels, adds nothing.
            If Me.CurrentHierarchy IsNot Nothing AndAlso Me.CurrentHierarchy.Levels.Count > 0 Then

                Dim level As Cydalio.Connectors.Olap.Level = Me.CurrentHierarchy.SelectedLevel
                If level Is Nothing Then
                    ' This Return ends the whole sub, not just this stage; any stage placed after
                    ' this one would be skipped whenever no level is selected.
                    Return
                End If
                Dim measures As Cydalio.Connectors.Olap.MeasureGroups = level.MeasureGroups
                If Not measures Is Nothing AndAlso measures.Count > 0 Then
                    For Each measure As Cydalio.Connectors.Olap.MeasureGroup In measures
                        ' Groups whose measure list is Nothing or empty get no button. For
                        ' example, three groups where only the first and third have measures yield
                        ' two buttons, in collection order.
                        If measure.GetMeasures(False) IsNot Nothing AndAlso measure.GetMeasures(False).Count > 0 Then
                            Dim menu As New C1.Win.C1Ribbon.RibbonButton(measure.Caption)
                            AddHandler menu.Click, AddressOf Me.OnMeasureGroupSelected
                            Me.MeasureGroupsMenu.Items.Add(menu)
                            ' The Tag holds the MeasureGroup itself, so the shared click handler
                            ' can tell which group was picked.
                            menu.Tag = measure
                        End If
                    Next measure
                    ' "All" is added only when at least one group button exists, so the example
                    ' above ends as All, first, third.
                    If Me.MeasureGroupsMenu.Items.Count > 0 Then
                        Dim all As New C1.Win.C1Ribbon.RibbonButton("All")
                        AddHandler all.Click, AddressOf Me.OnMeasureGroupSelected
                        ' Here the Tag is the whole MeasureGroups collection, so
                        ' OnMeasureGroupSelected receives a collection from this button and a
                        ' single MeasureGroup from the others.
                        all.Tag = measures
                        Me.MeasureGroupsMenu.Items.Insert(0, all)
                        ' Inserting at position 0 and selecting it makes "All" the default choice
                        ' after each rebuild.
                        Me.MeasureGroupsMenu.SelectedItem = all
                    End If
                End If
            End If
        Catch ex As Exception
            Register.appEx(ex)
        End Try
    End Sub

End Class
