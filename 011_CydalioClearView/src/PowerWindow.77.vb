' Left out (README): menus of another window designer that nothing building reaches (their caller, the other design's InitialiseRibbon in PowerWindow.113.Other, is left out too), resting on names no part holds.
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.PowerPanel
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.DatabaseServer
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Layout
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.BIAnalysis.DistributionAnalysis
Imports Cydalio.Common.Utils
Imports System.Reflection
Imports PowerPanels.Repositories

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents
    Implements ISQLTableEvents
    Implements ISegmentationControlEvents
    Implements IStatusBar
    Implements IRankTrendTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IPivotGraph3DEvents
    Implements IPivotGraphEvents
    Implements ISmartPanel
    Implements IExplorers
    Implements ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects
    Implements IImageList
    Implements ISuperToolTip
    Implements ILocalization
    Implements IColorSchema

#Region "  R a n k - T r e n d  "

    ''' <summary>
    ''' Builds and refreshes the ribbon and explorer bars for a rank-trend table, and opens its
    ''' design dialog when one of those explorer entries is clicked. InitialiseRankTrendMenus
    ''' creates two ribbon groups on the first call only, then on every call copies the table's
    ''' display flags into their checkboxes and picks at most one sparkline to show. It then
    ''' rebuilds the hierarchy, member, level, measure and attribute bars from the table's RSData,
    ''' and wires every entry to OnShowDesigner. OnShowDesigner ignores which entry was clicked: it
    ''' works on the active table, shows the design dialog and redefines the table only if the
    ''' dialog reports a definition.
    ''' </summary>
    Private Sub InitialiseRankTrendMenus(ByVal MySender As RankTrendTable)
        Try
            ' The groups are kept in fields and created only while still Nothing, so later calls
            ' reuse them and no click handler is attached twice.
            If RGRankTrendShow Is Nothing Then
                RGRankTrendShow = New C1.Win.C1Ribbon.RibbonGroup
                With RGRankTrendShow
                    .Name = "RGRankTrendShow"
                    .Text = My.Resources.DialogGraph3D_Coldes002_Text
                End With
                RibbonTabRankTrend.Groups.Add(RGRankTrendShow)
                RGRankTrendShow.HasLauncherButton = True

                RTBShowRankTrendStatistics = New C1.Win.C1Ribbon.RibbonCheckBox
                With RTBShowRankTrendStatistics
                    .Name = "RTBShowRankTrendStatistics"
                    .Text = My.Resources.FormMondrianTopSelector_ShowStatistics_Text
                End With
                RGRankTrendShow.Items.Add(RTBShowRankTrendStatistics)

                ' The launcher and all five checkboxes share OnRankTrendMenuClick, so every click
                ' from these groups arrives at that one handler.
                AddHandler RGRankTrendShow.DialogLauncherClick, AddressOf OnRankTrendMenuClick
                AddHandler RTBShowRankTrendStatistics.Click, AddressOf OnRankTrendMenuClick
            End If

            If RGRankTrendSparkline Is Nothing Then
                RGRankTrendSparkline = New C1.Win.C1Ribbon.RibbonGroup
                With RGRankTrendSparkline
                    .Name = "RGRankTrendSparkline"
                    .Text = "Sparklines"
                End With
                RibbonTabRankTrend.Groups.Add(RGRankTrendSparkline)

                RTBShowRankTrendRankBehaviour = New C1.Win.C1Ribbon.RibbonCheckBox
                RTBShowRankTrendRankTrend = New C1.Win.C1Ribbon.RibbonCheckBox
                RTBShowRankTrendDataBehaviour = New C1.Win.C1Ribbon.RibbonCheckBox
                RTBShowRankTrendDataTrend = New C1.Win.C1Ribbon.RibbonCheckBox

                With RTBShowRankTrendRankBehaviour
                    .Name = "RTBShowRankTrendRankBehaviour"
                End With
                With RTBShowRankTrendRankTrend
                    .Name = "RTBShowRankTrendRankTrend"
                End With
                With RTBShowRankTrendDataBehaviour
                    .Name = "RTBShowRankTrendDataBehaviour"
                End With
                With RTBShowRankTrendDataTrend
                    .Name = "RTBShowRankTrendDataTrend"
                End With

                RTBShowRankTrendRankBehaviour.Text = My.Resources.RankTrend_RankBehaviour_Text
                RTBShowRankTrendRankTrend.Text = My.Resources.RankTrend_RankTrend_Text
                RTBShowRankTrendDataBehaviour.Text = My.Resources.RankTrend_DataBehaviour_Text
                RTBShowRankTrendDataTrend.Text = My.Resources.RankTrend_DataTrend_Text

                RGRankTrendSparkline.Items.Add(RTBShowRankTrendRankBehaviour)
                RGRankTrendSparkline.Items.Add(RTBShowRankTrendRankTrend)
                ' The separator splits the two rank options from the two data options inside the
                ' group.
                RGRankTrendSparkline.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
                RGRankTrendSparkline.Items.Add(RTBShowRankTrendDataBehaviour)
                RGRankTrendSparkline.Items.Add(RTBShowRankTrendDataTrend)

                AddHandler RTBShowRankTrendRankBehaviour.Click, AddressOf OnRankTrendMenuClick
                AddHandler RTBShowRankTrendRankTrend.Click, AddressOf OnRankTrendMenuClick
                AddHandler RTBShowRankTrendDataBehaviour.Click, AddressOf OnRankTrendMenuClick
                AddHandler RTBShowRankTrendDataTrend.Click, AddressOf OnRankTrendMenuClick
            End If

            ' These assignments run on every call, not just the first, so the checkboxes always
            ' mirror the table passed in, even when switching between tables.
            RTBShowRankTrendStatistics.Checked = MySender.ShowStatistics
            RTBShowRankTrendRankBehaviour.Checked = MySender.ShowRankBehaviour
            RTBShowRankTrendRankTrend.Checked = MySender.ShowRankTrend
            RTBShowRankTrendDataBehaviour.Checked = MySender.ShowDataBehaviour
            RTBShowRankTrendDataTrend.Checked = MySender.ShowDataTrend

            ' The sparkline control is enabled when at least one of the four flags is set; with
            ' all four False it is disabled.
            RTBRankTrendSparklines.Enabled = MySender.ShowRankBehaviour OrElse MySender.ShowRankTrend OrElse MySender.ShowDataBehaviour OrElse MySender.ShowDataTrend

            ' Only the first checked option in this order is shown: with RankTrend and DataTrend
            ' both checked, only RankTrend is passed to ShowRankTrendSparkline.
            If RTBRankTrendSparklines.Checked Then
                If RTBShowRankTrendRankBehaviour.Checked Then
                    ShowRankTrendSparkline(MySender, SparklinePosition.RankBehavior)
                ElseIf RTBShowRankTrendRankTrend.Checked Then
                    ShowRankTrendSparkline(MySender, SparklinePosition.RankTrend)
                ElseIf RTBShowRankTrendDataBehaviour.Checked Then
                    ShowRankTrendSparkline(MySender, SparklinePosition.DataBehavior)
                ElseIf RTBShowRankTrendDataTrend.Checked Then
                    ShowRankTrendSparkline(MySender, SparklinePosition.DataTrend)
                End If
            End If

            ' Without RSData the method stops here, after the ribbon is updated but before the
            ' explorer bars are touched, so they keep whatever they showed before.
            Dim rsd As RSData = CType(MySender.RSData, RSData)
            If rsd Is Nothing Then Exit Sub

            ' This ad-hoc layout shows the ad-hoc group and the five object bars, and hides the
            ' default group and the dimensions bar.
            NavPanelCurrentObject.Visible = True
            RGSltAdhoc.Visible = True
            RGSltDefault.Visible = False
            ExplorerBarHierarchies.Visible = True
            ExplorerBarMembers.Visible = True
            ExplorerBarLevels.Visible = True
            ExplorerBarMeasures.Visible = True
            ExplorerBarAttributes.Visible = True
            ExplorerBarDimensions.Visible = False

            ' The bars are emptied before refilling so entries from a previously active table do
            ' not remain.
            ExplorerBarHierarchies.Items.Clear()
            ExplorerBarMembers.Items.Clear()
            ExplorerBarLevels.Items.Clear()
            ExplorerBarMeasures.Items.Clear()
            ExplorerBarAttributes.Items.Clear()

            ' With an empty ranked set, the bars stay visible but empty.
            If VBcount(rsd.RankedSet) > 0 Then
                Dim hrchy As Hierarchy = CType(rsd.GetHierarchy, Hierarchy)
                If hrchy IsNot Nothing Then
                    Dim mnu As New C1.Win.C1Ribbon.RibbonButton
                    Dim txt As String = CStr(hrchy.DisplayString)
                    Dim newMnu As New CVRibbonButton
                    ' Select Case True takes the first property that is True, so a hierarchy that
                    ' is both an account and a segment hierarchy gets the account image.
                    Select Case True
                        Case hrchy.IsAccountHierarchy
                            mnu.LargeImage = ImageListLarge.Images(54)
                        Case hrchy.IsSegmentHierarchy
                            mnu.LargeImage = ImageListLarge.Images(51)
                        Case hrchy.IsEntityHierarchy
                            mnu.LargeImage = ImageListLarge.Images(52)
                        Case Else
                            mnu.LargeImage = ImageListLarge.Images(53)
                    End Select
                    ' The label falls back from DisplayString to Name, then to the localized
                    ' no-name text, so an entry is never blank.
                    If txt = "" Then txt = CStr(hrchy.Name)
                    If txt = "" Then txt = My.Resources.General_NoName_Text
                    ' Labels longer than 20 characters are cut to 20 plus "...": a 25-character
                    ' name becomes 23 characters, while exactly 20 is kept whole.
                    If Len(txt) > 20 Then
                        mnu.Text = txt.Substring(0, System.Math.Min(20, Len(txt))) & "..."
                    Else
                        mnu.Text = txt
                    End If
                    ' Every explorer entry gets the same handler, which always opens the designer
                    ' for the active table regardless of which entry was clicked.
                    AddHandler mnu.Click, AddressOf OnShowDesigner
                    ExplorerBarHierarchies.Items.Add(mnu)
                End If

                Dim mbr As Member = CType(rsd.GetMember, Member)
                If mbr IsNot Nothing Then
                    Dim mnu As New C1.Win.C1Ribbon.RibbonButton
                    Dim txt As String = CStr(mbr.DisplayString)
                    Dim newMnu As New CVRibbonButton
                    mnu.SmallImage = ImageListSmall.Images(82)
                    If txt = "" Then txt = CStr(mbr.Name)
                    If txt = "" Then txt = My.Resources.General_NoName_Text
                    If Len(txt) > 20 Then
                        mnu.Text = txt.Substring(0, System.Math.Min(20, Len(txt))) & "..."
                    Else
                        mnu.Text = txt
                    End If
                    AddHandler mnu.Click, AddressOf OnShowDesigner
                    ExplorerBarMembers.Items.Add(mnu)
                End If

                ' The level comes back as a Member and uses the same small image as the member
                ' entry.
                Dim lvl As Member = CType(rsd.GetMemberLevel, Member)
                If lvl IsNot Nothing Then
                    Dim mnu As New C1.Win.C1Ribbon.RibbonButton
                    Dim txt As String = CStr(lvl.DisplayString)
                    Dim newMnu As New CVRibbonButton
                    mnu.SmallImage = ImageListSmall.Images(82)
                    If txt = "" Then txt = CStr(lvl.Name)
                    If txt = "" Then txt = My.Resources.General_NoName_Text
                    If Len(txt) > 20 Then
                        mnu.Text = txt.Substring(0, System.Math.Min(20, Len(txt))) & "..."
                    Else
                        mnu.Text = txt
                    End If
                    AddHandler mnu.Click, AddressOf OnShowDesigner
                    ExplorerBarLevels.Items.Add(mnu)
                End If

                Dim msr As Measure = CType(rsd.GetMeasure, Measure)
                If msr IsNot Nothing Then
                    Dim mnuMeasure As New C1.Win.C1Ribbon.RibbonButton
                    Dim txt As String = CStr(msr.DisplayString)
                    Dim newMnu As New CVRibbonButton
                    mnuMeasure.SmallImage = ImageListSmall.Images(77)
                    If txt = "" Then txt = CStr(msr.Name)
                    If txt = "" Then txt = My.Resources.General_NoName_Text
                    If Len(txt) > 20 Then
                        mnuMeasure.Text = txt.Substring(0, System.Math.Min(20, Len(txt))) & "..."
                    Else
                        mnuMeasure.Text = txt
                    End If
                    AddHandler mnuMeasure.Click, AddressOf OnShowDesigner
                    ExplorerBarMeasures.Items.Add(mnuMeasure)
                End If

                ' Only slicers with a Dimension appear, and their label comes from AttributeName
                ' alone, with no Name fallback.
                If VBcount(rsd.SlicerList) > 0 Then
                    For Each slicer As OlapParser.ParserObject In CType(rsd.SlicerList, List(Of OlapParser.ParserObject))
                        If slicer.Dimension Is Nothing Then Continue For

                        Dim mnu As New C1.Win.C1Ribbon.RibbonButton
                        Dim attributeText As String = CStr(slicer.AttributeName)
                        Dim newMnu As New CVRibbonButton
                        mnu.SmallImage = ImageListSmall.Images(82)
                        If attributeText = "" Then attributeText = My.Resources.General_NoName_Text
                        If Len(attributeText) > 20 Then
                            mnu.Text = attributeText.Substring(0, System.Math.Min(20, Len(attributeText))) & "..."
                        Else
                            mnu.Text = attributeText
                        End If
                        AddHandler mnu.Click, AddressOf OnShowDesigner
                        ExplorerBarAttributes.Items.Add(mnu)
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Needs an active rank-trend table whose RSData has a Cube; otherwise it returns without
    ''' showing anything.
    ''' </summary>
    Private Sub OnShowDesigner(ByVal MySender As Object, ByVal e As EventArgs)
        Dim activeRTT As RankTrendTable = CType(IPivotForm_ActiveTable(), RankTrendTable)
        If activeRTT Is Nothing Then Exit Sub
        If activeRTT.RSData Is Nothing Then Exit Sub

        Dim oRSData As RSData = CType(activeRTT.RSData, RSData)
        If oRSData IsNot Nothing Then
            If oRSData.Cube Is Nothing Then Exit Sub

            Dim bDefined As Boolean = False
            ' The panel built by PopulateSmartPanel is passed to the dialog together with the
            ' table's RSData.
            Dim pp As IPowerPanel = CType(PopulateSmartPanel(Me), IPowerPanel)
            Dim dgRankAnalysis As New DialogDesignRankAnalysis(pp, oRSData)
            ' The Finally block disposes the dialog even if initialising or showing it throws;
            ' IsDefined is read before that, while the dialog still exists.
            Try
                dgRankAnalysis.InitialiseDialog()
                dgRankAnalysis.ShowDialog(Me)
                If dgRankAnalysis.IsDefined Then
                    bDefined = True
                End If
            Finally
                If dgRankAnalysis IsNot Nothing Then dgRankAnalysis.Dispose()
            End Try

            ' The table is redefined only after the dialog is gone and only if it reported a
            ' definition, so cancelling leaves the table as it was.
            If bDefined Then
                activeRTT.DefineTable()
            End If
        End If
    End Sub
#End Region
End Class
