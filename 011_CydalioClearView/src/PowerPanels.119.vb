' Loads icons embedded in the running assembly, one after another, into the form's ImageList32 and
' then gives chosen entries to ribbon buttons as their LargeImage. PrepareIcons32 drives the whole
' flow: it opens each manifest resource stream, builds an Icon from it and hands the Icon to
' AddIcon, which appends it to the list. A button finds its picture only by its position in
' ImageList32, and that position is fixed by the order of the Add calls. Inserting, removing or
' reordering any load therefore shifts every later index and changes which picture each later
' button gets.
Imports System.IO
Imports System.Reflection

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm


    ''' <summary>
    ''' Adds an icon to an image list, drawn at the list's image size.
    ''' </summary>
    Private Sub AddIcon(ByVal MyIcon As Icon, ByVal MyImageList As ImageList)
        ' The collection appends at the end, so the new image's index equals the number of images
        ' already in the list; PrepareIcons32 depends on this when it reads entries back by
        ' number.
        MyImageList.Images.Add(MyIcon)
    End Sub

    ''' <summary>
    ''' Each load block follows the same steps: fetch the named stream, build an Icon inside a
    ''' Using, append it, and sometimes assign Images(n) to a button right away or in a batch after
    ''' a group. The n used in each assignment is the count of Add calls made before that icon's
    ''' Add. For example, DataBars32 is the sixteenth image added, so it sits at index 15 and
    ''' RSBDatabars reads Images(15).
    ''' </summary>
    Private Sub PrepareIcons32()
        Dim oAss As System.Reflection.Assembly
        ' A single stream variable is reused for every resource, so each new
        ' GetManifestResourceStream result replaces the reference held from the previous icon.
        Dim oIconStream As Stream

        ' Emptying the list first makes the first icon land at index 0 every time this runs.
        ' Without it, a second call would append after the old entries and every hard-coded index
        ' below would point at the earlier copies.
        Me.ImageList32.Images.Clear()

        ' GetExecutingAssembly returns the assembly that holds this code, so every name requested
        ' below must be embedded in that same assembly.
        oAss = Assembly.GetExecutingAssembly()

        ' Resources are looked up by their exact manifest name, which is the quoted string as
        ' written, including any dotted prefix such as the KPI. ones further down.
        oIconStream = oAss.GetManifestResourceStream("PowerPanels24.ico")
        ' The Icon is disposed when End Using is reached, so it must be added to the list inside
        ' the block; the list keeps its own image after that.
        Using oIconPowerPanels24 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconPowerPanels24, Me.ImageList32)
        End Using
        ' Index 0 holds PowerPanels24, because the Clear above left the list empty and this was
        ' the first Add.
        Me.RBActivatePowerPanel.LargeImage = Me.ImageList32.Images(0)

        ' The next six loads fill indices 1 through 6 in this order: OlapReport32,
        ' NewOlapReport32, NewSqlReport32, NewReport32, Cube32, RSExplorer32. Indices 1, 3 and 4
        ' get no button assignment in this method.
        oIconStream = oAss.GetManifestResourceStream("OlapReport32.ico")
        Using oIconOlapReport32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconOlapReport32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("NewOlapReport32.ico")
        Using oIconNewOlapReport32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconNewOlapReport32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("NewSqlReport32.ico")
        Using oIconNewSqlReport32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconNewSqlReport32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("NewReport32.ico")
        Using oIconNewReport32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconNewReport32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("Cube32.ico")
        Using oIconCube32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconCube32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("RSExplorer32.ico")
        Using oIconRSExplorer32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconRSExplorer32, Me.ImageList32)
        End Using

        ' Both new-OLAP-report buttons read index 2, the third icon added, NewOlapReport32, so
        ' they show the same picture.
        Me.RBNewReportOlap.LargeImage = Me.ImageList32.Images(2)
        Me.RBNewReportOlap1.LargeImage = Me.ImageList32.Images(2)
        ' Index 5 is Cube32. The same button is assigned again later from index 46, and that later
        ' assignment is the one left in place when the method ends.
        Me.RSBCubeExplorer.LargeImage = Me.ImageList32.Images(5)
        ' Index 6 is RSExplorer32, the last of the seven icons loaded so far.
        Me.RBReportingServices.LargeImage = Me.ImageList32.Images(6)

        ' The five Simulation icons take indices 7 through 11 in the order Source, Default,
        ' Expected, Found, Selected. None is assigned to a button here; they only hold their
        ' positions in the list.
        oIconStream = oAss.GetManifestResourceStream("Simulation_Source32.ico")
        Using oIconSimulation_Source32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconSimulation_Source32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("Simulation_Default32.ico")
        Using oIconSimulation_Default32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconSimulation_Default32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("Simulation_Expected32.ico")
        Using oIconSimulation_Expected32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconSimulation_Expected32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("Simulation_Found32.ico")
        Using oIconSimulation_Found32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconSimulation_Found32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("Simulation_Selected32.ico")
        Using oIconSimulation_Selected32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconSimulation_Selected32, Me.ImageList32)
        End Using

        ' The three attachment icons take indices 12, 13 and 14. Only the first two are assigned
        ' below, and AttachmentReportFile32 at 14 stays in the list unassigned.
        oIconStream = oAss.GetManifestResourceStream("AttachmentExcel32.ico")
        Using oIconAttachmentExcel32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconAttachmentExcel32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("AttachmentNative32.ico")
        Using oIconAttachmentNative32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconAttachmentNative32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("AttachmentReportFile32.ico")
        Using oIconAttachmentReportFile32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconAttachmentReportFile32, Me.ImageList32)
        End Using

        ' Index 12 is AttachmentExcel32 and index 13 is AttachmentNative32, matching the order of
        ' the two loads above.
        Me.RBSendMailExcel.LargeImage = Me.ImageList32.Images(12)
        Me.RBSendMailNative.LargeImage = Me.ImageList32.Images(13)

        ' From here until the window icons, each load is followed at once by its assignment, so
        ' the index is simply the running count: DataBars32 at 15, IconSets32 at 16, Dashboard32
        ' at 17.
        oIconStream = oAss.GetManifestResourceStream("DataBars32.ico")
        Using oIconDataBars32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconDataBars32, Me.ImageList32)
        End Using
        Me.RSBDatabars.LargeImage = Me.ImageList32.Images(15)

        oIconStream = oAss.GetManifestResourceStream("IconSets32.ico")
        Using oIconIconSets32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconIconSets32, Me.ImageList32)
        End Using
        Me.RBIconSets.LargeImage = Me.ImageList32.Images(16)

        ' Dashboard32 lands at 17 and is shared by two buttons, RBNewSheetDashBoard and
        ' RSBNewDashboard.
        oIconStream = oAss.GetManifestResourceStream("Dashboard32.ico")
        Using oIconDashboard32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconDashboard32, Me.ImageList32)
        End Using
        Me.RBNewSheetDashBoard.LargeImage = Me.ImageList32.Images(17)
        Me.RSBNewDashboard.LargeImage = Me.ImageList32.Images(17)

        ' The five window-layout icons take indices 18 through 22 in the order AddGroup32,
        ' AddPanel32, ChangeOrientation32, RemoveGroup32, RemovePanel32. Each is assigned to its
        ' button right after its Add.
        oIconStream = oAss.GetManifestResourceStream("AddGroup32.ico")
        Using oIconAddGroup32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconAddGroup32, Me.ImageList32)
        End Using
        Me.RBWindowNewGroup.LargeImage = Me.ImageList32.Images(18)

        oIconStream = oAss.GetManifestResourceStream("AddPanel32.ico")
        Using oIconAddPanel32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconAddPanel32, Me.ImageList32)
        End Using
        Me.RBWindowNewPanel.LargeImage = Me.ImageList32.Images(19)

        ' The resource name carries a 32 suffix that the Using variable does not; only the quoted
        ' string decides which resource is read.
        oIconStream = oAss.GetManifestResourceStream("ChangeOrientation32.ico")
        Using oIconChangeOrientation As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconChangeOrientation, Me.ImageList32)
        End Using
        Me.RBWindowChangeOrientation.LargeImage = Me.ImageList32.Images(20)

        oIconStream = oAss.GetManifestResourceStream("RemoveGroup32.ico")
        Using oIconRemoveGroup32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconRemoveGroup32, Me.ImageList32)
        End Using
        Me.RBWindowRemoveGroup.LargeImage = Me.ImageList32.Images(21)

        oIconStream = oAss.GetManifestResourceStream("RemovePanel32.ico")
        Using oIconRemovePanel32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconRemovePanel32, Me.ImageList32)
        End Using
        Me.RBWindowRemovePanel.LargeImage = Me.ImageList32.Images(22)

        ' Solution32 becomes index 23 and is given to both RBSolutions and RBOpenSolution.
        oIconStream = oAss.GetManifestResourceStream("Solution32.ico")
        Using oIconSolution32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconSolution32, Me.ImageList32)
        End Using
        Me.RBSolutions.LargeImage = Me.ImageList32.Images(23)
        Me.RBOpenSolution.LargeImage = Me.ImageList32.Images(23)

        ' Solutions32 is appended at index 24, right after Solution32.
        oIconStream = oAss.GetManifestResourceStream("Solutions32.ico")
        Using oIconSolutions32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconSolutions32, Me.ImageList32)
        End Using
        Me.RBNewSolution.LargeImage = Me.ImageList32.Images(23)

        ' These four loads fill 25 through 28 in the order RepositoryServer32, SaveAsExcel32,
        ' SaveAsPowerPanels32, SaveAsMSReport32. The buttons are assigned in one batch after the
        ' last load.
        oIconStream = oAss.GetManifestResourceStream("RepositoryServer32.ico")
        Using oIconRepositoryServer32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconRepositoryServer32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("SaveAsExcel32.ico")
        Using oIconSaveAsExcel32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconSaveAsExcel32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("SaveAsPowerPanels32.ico")
        Using oIconSaveAsPowerPanels32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconSaveAsPowerPanels32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("SaveAsMSReport32.ico")
        Using oIconSaveAsMSReport32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconSaveAsMSReport32, Me.ImageList32)
        End Using

        ' Index 25 is RepositoryServer32, shared by the repository button and the
        ' repository-connect button. The three save-as buttons then read 26, 27 and 28 in the
        ' order their icons were loaded.
        Me.RBPowerPanelsRepository.LargeImage = Me.ImageList32.Images(25)
        Me.RBRepositoryConnect.LargeImage = Me.ImageList32.Images(25)
        Me.RBSaveAsExcel.LargeImage = Me.ImageList32.Images(26)
        Me.RBSaveAsPowerPanels.LargeImage = Me.ImageList32.Images(27)
        Me.RBSaveAsMSReport.LargeImage = Me.ImageList32.Images(28)

        ' PivotChart goes in at 29 and Chart3D at 30. Only 30 is assigned, to RSBPivotGraph3D.
        oIconStream = oAss.GetManifestResourceStream("PivotChart.ico")
        Using oIconPivotChart As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconPivotChart, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("Chart3D.ico")
        Using oIconChart3D As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconChart3D, Me.ImageList32)
        End Using
        Me.RSBPivotGraph3D.LargeImage = Me.ImageList32.Images(30)

        ' Table styles:
        oIconStream = oAss.GetManifestResourceStream("TableStyle_1.ico")
        ' The ten TableStyle icons fill indices 31 through 40, style k at 30 + k; TableStyle_10 is
        ' at 40. None is assigned here, so they only keep their place in the list.
        Using oIconTableStyle_1 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTableStyle_1, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("TableStyle_2.ico")
        Using oIconTableStyle_2 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTableStyle_2, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("TableStyle_3.ico")
        Using oIconTableStyle_3 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTableStyle_3, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("TableStyle_4.ico")
        Using oIconTableStyle_4 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTableStyle_4, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("TableStyle_5.ico")
        Using oIconTableStyle_5 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTableStyle_5, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("TableStyle_6.ico")
        Using oIconTableStyle_6 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTableStyle_6, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("TableStyle_7.ico")
        Using oIconTableStyle_7 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTableStyle_7, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("TableStyle_8.ico")
        Using oIconTableStyle_8 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTableStyle_8, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("TableStyle_9.ico")
        Using oIconTableStyle_9 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTableStyle_9, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("TableStyle_10.ico")
        Using oIconTableStyle_10 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTableStyle_10, Me.ImageList32)
        End Using

        ' The navigation icons take 41 through 44 in the order First, Previous, Next, Last. The
        ' history buttons below read them in that same order.
        oIconStream = oAss.GetManifestResourceStream("First32.ico")
        Using oIconFirst32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconFirst32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("Previous32.ico")
        Using oIconPrevious32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconPrevious32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("Next32.ico")
        Using oIconNext32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconNext32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("Last32.ico")
        Using oIconLast32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconLast32, Me.ImageList32)
        End Using

        ' DimensionExplorer lands at 45, CubeExplorer32 at 46 and FilterExplorer32 at 47. Index 45
        ' gets no button in this method.
        oIconStream = oAss.GetManifestResourceStream("DimensionExplorer.ico")
        Using oIconDimensionExplorer As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconDimensionExplorer, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("CubeExplorer32.ico")
        Using oIconCubeExplorer32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconCubeExplorer32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("FilterExplorer32.ico")
        Using oIconFilterExplorer32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconFilterExplorer32, Me.ImageList32)
        End Using

        ' Indices 41 to 44 match the navigation loads above, so each history button gets its own
        ' arrow.
        Me.RBHistoryFirst.LargeImage = Me.ImageList32.Images(41)
        Me.RBHistoryPrevious.LargeImage = Me.ImageList32.Images(42)
        Me.RBHistoryNext.LargeImage = Me.ImageList32.Images(43)
        Me.RBHistoryLast.LargeImage = Me.ImageList32.Images(44)
        ' This sets RSBCubeExplorer a second time. Index 46 (CubeExplorer32) replaces the Cube32
        ' picture set from index 5 earlier, because the later assignment is the one left in place.
        Me.RSBCubeExplorer.LargeImage = Me.ImageList32.Images(46)
        Me.RSBFilterExplorer.LargeImage = Me.ImageList32.Images(47)

        ' These three entries come from images the ribbon buttons already hold, not from
        ' resources. They land at 48, 49 and 50, so those buttons must have a LargeImage before
        ' this method runs, or the positions of every entry after them change.
        Me.ImageList32.Images.Add(Me.rbtnConditionalExplorer.LargeImage)
        Me.ImageList32.Images.Add(Me.rbtnSegmentationExplorer.LargeImage)
        Me.ImageList32.Images.Add(Me.RBDistributionExplorer.LargeImage)

        ' Cube Explorer:
        oIconStream = oAss.GetManifestResourceStream("DimensionAttribute32Black.ico")
        ' The four dimension icons fill 51 through 54 in the order Attribute, ParentChild,
        ' Regular, Measure. They follow straight after the three button images at 48 to 50.
        Using oIconDimensionAttribute32Black As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconDimensionAttribute32Black, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("DimensionParentChild32Black.ico")
        Using oIconDimensionParentChild32Black As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconDimensionParentChild32Black, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("DimensionRegular32Black.ico")
        Using oIconDimensionRegular32Black As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconDimensionRegular32Black, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("DimensionMeasure32Black.ico")
        Using oIconDimensionMeasure32Black As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconDimensionMeasure32Black, Me.ImageList32)
        End Using

        ' The set-function icons take 55 (column) and 56 (row), and Exceptions32 follows at 57.
        oIconStream = oAss.GetManifestResourceStream("SetFunctionColumn32.ico")
        Using oIconSetFunctionColumn32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconSetFunctionColumn32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("SetFunctionRow32.ico")
        Using oIconSetFunctionRow32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconSetFunctionRow32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("Exceptions32.ico")
        Using oIconExceptions32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconExceptions32, Me.ImageList32)
        End Using

        ' Segmentation32 is the 59th image added, so it sits at index 58. That is the number
        ' RBNewAnalysisSegmentation reads just after.
        oIconStream = oAss.GetManifestResourceStream("Segmentation32.ico")
        Using oIconSegmentation32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconSegmentation32, Me.ImageList32)
        End Using
        Me.RBNewAnalysisSegmentation.LargeImage = Me.ImageList32.Images(58)

        ' Distribution32 takes 59, followed by the three page-setup icons Potrait at 60, Landscape
        ' at 61 and PaperSize at 62. None of them is assigned here.
        oIconStream = oAss.GetManifestResourceStream("Distribution32.ico")
        Using oIconDistribution32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconDistribution32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("Potrait.ico")
        Using oIconPotrait As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconPotrait, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("Landscape.ico")
        Using oIconLandscape As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconLandscape, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("PaperSize.ico")
        Using oIconPaperSize As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconPaperSize, Me.ImageList32)
        End Using

        ' RowData32 lands at 63 and ColumnData32 at 64, just before the data-source icon.
        oIconStream = oAss.GetManifestResourceStream("RowData32.ico")
        Using oIconRowData32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconRowData32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("ColumnData32.ico")
        Using oIconColumnData32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconColumnData32, Me.ImageList32)
        End Using

        ' The resource name here has no 32 suffix even though the variable does. ChangeDataSource
        ' lands at 65 and is assigned right away.
        oIconStream = oAss.GetManifestResourceStream("ChangeDataSource.ico")
        Using oIconChangeDataSource32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconChangeDataSource32, Me.ImageList32)
        End Using
        ' Index 65 is correct because 65 images (0 through 64) were already in the list when
        ' ChangeDataSource.ico was added.
        Me.RBChangeDataSource.LargeImage = Me.ImageList32.Images(65)

        ' KPI32 takes index 66, the last entry before the KPI status and trend icons.
        oIconStream = oAss.GetManifestResourceStream("KPI32.ico")
        Using oIconKPI As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconKPI, Me.ImageList32)
        End Using

        'Chart Icons:
        oIconStream = oAss.GetManifestResourceStream("KPI.StatusShapeUp32.ico")
        ' The KPI icons come in groups of three, always Up, Down, Flat, starting at 67, so group g
        ' (counting from 0) sits at 67 + 3g. For example, Gauge is group 3, so GaugeUp is 76,
        ' GaugeDown 77 and GaugeFlat 78. None of these is assigned in this method; other code can
        ' reach them only by these positions.
        Using oIconStatusShapeUp32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusShapeUp32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.StatusShapeDown32.ico")
        Using oIconStatusShapeDown32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusShapeDown32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.StatusShapeFlat32.ico")
        Using oIconStatusShapeFlat32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusShapeFlat32, Me.ImageList32)
        End Using

        ' The TrafficLight group is group 1, at 70, 71 and 72, and RoadSign follows as group 2 at
        ' 73 through 75.
        oIconStream = oAss.GetManifestResourceStream("KPI.StatusTrafficLightUp32.ico")
        Using oIconTrafficLightUp32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTrafficLightUp32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.StatusTrafficLightDown32.ico")
        Using oIconTrafficLightDown32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTrafficLightDown32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.StatusTrafficLightFlat32.ico")
        Using oIconTrafficLightFlat32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTrafficLightFlat32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.StatusRoadSignUp32.ico")
        Using oIconStatusRoadSignUp32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusRoadSignUp32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.StatusRoadSignDown32.ico")
        Using oIconStatusRoadSignDown32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusRoadSignDown32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.StatusRoadSignFlat32.ico")
        Using oIconStatusRoadSignFlat32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusRoadSignFlat32, Me.ImageList32)
        End Using

        ' The Gauge group is at 76 to 78 and the ReverseGauge group right after it at 79 to 81.
        ' Swapping the two blocks would swap those index ranges.
        oIconStream = oAss.GetManifestResourceStream("KPI.StatusGaugeUp32.ico")
        Using oIconStatusGaugeUp32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusGaugeUp32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.StatusGaugeDown32.ico")
        Using oIconStatusGaugeDown32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusGaugeDown32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.StatusGaugeFlat32.ico")
        Using oIconStatusGaugeFlat32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusGaugeFlat32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.StatusReverseGaugeUp32.ico")
        Using oIconStatusReverseGaugeUp32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusReverseGaugeUp32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.StatusReverseGaugeDown32.ico")
        Using oIconStatusReverseGaugeDown32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusReverseGaugeDown32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.StatusReverseGaugeFlat32.ico")
        Using oIconStatusReverseGaugeFlat32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusReverseGaugeFlat32, Me.ImageList32)
        End Using

        ' Thermometer is group 5, at 82 to 84. The group that follows uses the spelling Cilinder
        ' in its resource names, which must match the embedded names exactly, and sits at 85 to
        ' 87.
        oIconStream = oAss.GetManifestResourceStream("KPI.StatusThermometerUp32.ico")
        Using oIconStatusThermometerUp32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusThermometerUp32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.StatusThermometerDown32.ico")
        Using oIconStatusThermometerDown32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusThermometerDown32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.StatusThermometerFlat32.ico")
        Using oIconStatusThermometerFlat32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusThermometerFlat32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.StatusCilinderUp32.ico")
        Using oIconStatusCilinderUp32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusCilinderUp32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.StatusCilinderDown32.ico")
        Using oIconStatusCilinderDown32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusCilinderDown32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.StatusCilinderFlat32.ico")
        Using oIconStatusCilinderFlat32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusCilinderFlat32, Me.ImageList32)
        End Using

        ' The status Face icons form group 7 at 88 to 90, and VarianceArrow is group 8 at 91 to
        ' 93.
        oIconStream = oAss.GetManifestResourceStream("KPI.StatusFaceUp32.ico")
        Using oIconStatusFaceUp32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusFaceUp32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.StatusFaceDown32.ico")
        Using oIconStatusFaceDown32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusFaceDown32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.StatusFaceFlat32.ico")
        Using oIconStatusFaceFlat32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusFaceFlat32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.StatusVarianceArrowUp32.ico")
        Using oIconStatusVarianceArrowUp32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusVarianceArrowUp32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.StatusVarianceArrowDown32.ico")
        Using oIconStatusVarianceArrowDown32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusVarianceArrowDown32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.StatusVarianceArrowFlat32.ico")
        Using oIconStatusVarianceArrowFlat32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconStatusVarianceArrowFlat32, Me.ImageList32)
        End Using

        ' The trend icons continue the same numbering: TrendStandardArrow at 94 to 96,
        ' TrendStatusArrow at 97 to 99 and TrendReversedStatusArrow at 100 to 102.
        oIconStream = oAss.GetManifestResourceStream("KPI.TrendStandardArrowUp32.ico")
        Using oIconTrendStandardArrowUp32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTrendStandardArrowUp32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.TrendStandardArrowDown32.ico")
        Using oIconTrendStandardArrowDown32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTrendStandardArrowDown32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.TrendStandardArrowFlat32.ico")
        Using oIconTrendStandardArrowFlat32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTrendStandardArrowFlat32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.TrendStatusArrowUp32.ico")
        Using oIconTrendStatusArrowUp32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTrendStatusArrowUp32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.TrendStatusArrowDown32.ico")
        Using oIconTrendStatusArrowDown32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTrendStatusArrowDown32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.TrendStatusArrowFlat32.ico")
        Using oIconTrendStatusArrowFlat32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTrendStatusArrowFlat32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.TrendReversedStatusArrowUp32.ico")
        Using oIconTrendReversedStatusArrowUp32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTrendReversedStatusArrowUp32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.TrendReversedStatusArrowDown32.ico")
        Using oIconTrendReversedStatusArrowDown32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTrendReversedStatusArrowDown32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.TrendReversedStatusArrowFlat32.ico")
        Using oIconTrendReversedStatusArrowFlat32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTrendReversedStatusArrowFlat32, Me.ImageList32)
        End Using

        ' TrendFace is the last group, at 103 to 105. After it the list holds 106 images, indices
        ' 0 through 105, and anything appended later starts at 106.
        oIconStream = oAss.GetManifestResourceStream("KPI.TrendFaceUp32.ico")
        Using oIconTrendFaceUp32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTrendFaceUp32, Me.ImageList32)
        End Using

        oIconStream = oAss.GetManifestResourceStream("KPI.TrendFaceDown32.ico")
        Using oIconTrendFaceDown32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTrendFaceDown32, Me.ImageList32)
        End Using

        ' TrendFaceFlat32 is the final Add, at index 105. Any icon inserted above this point moves
        ' it and every other later entry up by one.
        oIconStream = oAss.GetManifestResourceStream("KPI.TrendFaceFlat32.ico")
        Using oIconTrendFaceFlat32 As New System.Drawing.Icon(oIconStream)
            AddIcon(oIconTrendFaceFlat32, Me.ImageList32)
        End Using
    End Sub

End Class
