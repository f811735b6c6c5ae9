' Left out (README): InitialiseRankTrendMenus fills groups of another ribbon (RibbonTab1Config, RGRankTrendHierarchy/DisplayMember/Member/Measure/Slicers, RGPivotLayout, a sparkline dimension box) from rank data of another design (RSData.Rows, Hierarchy, DisplayMember, Member, Slicers; RankTrendTable.RankTrendData, ChartShowStatistics); the plain version is in PowerPanels.RankTrend.Gaps.vb. Moved line for line from PowerPanels.RankTrendTable.2.vb.
Imports System.Data.OleDb
Imports Cydalio.Resources
Imports Cydalio.Win.SQL
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Report.Design
Imports C1.Win.C1Report
Imports Cydalio.Win.Controls.CSharp

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents

    ''' <summary>
    ''' Keeps the rank trend ribbon in step with the given table. It builds the Show and Sparklines
    ''' groups on RibbonTab1Config on the first call, then sets their check boxes and the sparkline
    ''' dimension box from the table. When the table has rank data, it makes the rank trend tab
    ''' visible and switches the rank groups on and the pivot layout and action groups off. It then
    ''' refills the hierarchy, display member, member, measure and slicer groups with buttons that
    ''' open OnShowDesigner. Any exception is caught and dropped, so the groups stay as far as they
    ''' had been filled.
    ''' </summary>
    Private Sub InitialiseRankTrendMenus(ByVal MySender As Cydalio.Win.OLAP.RankTrendTable)
        Dim str As String
        Dim o As Cydalio.OlapParser.ParserObject
        Dim btn As RibbonButton
        Dim cvButton As CVRibbonButton
        Dim rsData As Cydalio.BIAnalysis.RankStability.RSData
        Dim member As Cydalio.Connectors.Olap.Member
        Dim measure As Cydalio.Connectors.Olap.Measure
        Dim hierarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim displaymember As Cydalio.Connectors.Olap.Member
        Try
            ' The group is built only while this field is Nothing, so later calls reuse it. Its
            ' handlers are attached once; attaching them on every call would run
            ' OnRankTrendMenuClick several times per click.
            If RGRankTrendShow Is Nothing Then
                RGRankTrendShow = New RibbonGroup
                RGRankTrendShow.Name = "RGRankTrendShow"
                RGRankTrendShow.Text = "Show"
                RibbonTab1Config.Groups.Add(RGRankTrendShow)
                RGRankTrendShow.Visible = True
                RTBShowRankTrendStatistics = New RibbonCheckBox
                RTBShowRankTrendStatistics.Name = "RTBShowRankTrendStatistics"
                RTBShowRankTrendStatistics.Text = "Statistics"
                RGRankTrendShow.Items.Add(RTBShowRankTrendStatistics)
                ' The launcher and the check box share one handler, which tells them apart by
                ' comparing the sender with these fields.
                AddHandler RGRankTrendShow.DialogLauncherClick, AddressOf OnRankTrendMenuClick
                AddHandler RTBShowRankTrendStatistics.Click, AddressOf OnRankTrendMenuClick
            End If
            ' This group is tested on its own, so it is still built when the Show group already
            ' exists.
            If RGRankTrendSparkline Is Nothing Then
                RGRankTrendSparkline = New RibbonGroup
                RGRankTrendSparkline.Name = "RGRankTrendSparkline"
                RGRankTrendSparkline.Text = "Sparklines"
                RibbonTab1Config.Groups.Add(RGRankTrendSparkline)
                RTBShowRankTrendRankBehaviour = New RibbonCheckBox
                RTBShowRankTrendRankTrend = New RibbonCheckBox
                RTBShowRankTrendDataBehaviour = New RibbonCheckBox
                RTBShowRankTrendDataTrend = New RibbonCheckBox
                RTBShowRankTrendRankBehaviour.Name = "RTBShowRankTrendRankBehaviour"
                RTBShowRankTrendRankTrend.Name = "RTBShowRankTrendRankTrend"
                RTBShowRankTrendDataBehaviour.Name = "RTBShowRankTrendDataBehaviour"
                RTBShowRankTrendDataTrend.Name = "RTBShowRankTrendDataTrend"
                RTBShowRankTrendRankBehaviour.Text = "Rank Behaviour"
                RTBShowRankTrendRankTrend.Text = "Rank Trend"
                RTBShowRankTrendDataBehaviour.Text = "Data Behaviour"
                RTBShowRankTrendDataTrend.Text = "Data Trend"
                RGRankTrendSparkline.Items.Add(RTBShowRankTrendRankBehaviour)
                RGRankTrendSparkline.Items.Add(RTBShowRankTrendRankTrend)
                ' The separator splits the two rank sparkline boxes from the two data sparkline
                ' boxes.
                RGRankTrendSparkline.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
                RGRankTrendSparkline.Items.Add(RTBShowRankTrendDataBehaviour)
                RGRankTrendSparkline.Items.Add(RTBShowRankTrendDataTrend)
                AddHandler RTBShowRankTrendRankBehaviour.Click, AddressOf OnRankTrendMenuClick
                AddHandler RTBShowRankTrendRankTrend.Click, AddressOf OnRankTrendMenuClick
                AddHandler RTBShowRankTrendDataBehaviour.Click, AddressOf OnRankTrendMenuClick
                AddHandler RTBShowRankTrendDataTrend.Click, AddressOf OnRankTrendMenuClick
            End If

            ' The checked states are set on every call, not only when the boxes are first built,
            ' so the ribbon shows the options of the table now passed in. The statistics box reads
            ' ChartShowStatistics, not ShowStatistics.
            RTBShowRankTrendStatistics.Checked = MySender.ChartShowStatistics
            RTBShowRankTrendRankBehaviour.Checked = MySender.ShowRankBehaviour
            RTBShowRankTrendRankTrend.Checked = MySender.ShowRankTrend
            RTBShowRankTrendDataBehaviour.Checked = MySender.ShowDataBehaviour
            RTBShowRankTrendDataTrend.Checked = MySender.ShowDataTrend

            ' The dimension box is usable only while at least one of the four sparkline options is
            ' on; with all four off it stays disabled and no sparkline call is made.
            RCBSparklineDimension.Enabled = MySender.ShowRankBehaviour OrElse MySender.ShowRankTrend OrElse MySender.ShowDataBehaviour OrElse MySender.ShowDataTrend
            If RCBSparklineDimension.Enabled Then
                ' The check boxes were just set from the same four flags, and only the first
                ' checked one in this order is passed. For example, with Rank Trend and Data Trend
                ' both on, only Rank_Trend goes to ShowSparklineForSelectedDimension.
                If RTBShowRankTrendRankBehaviour.Checked Then
                    ShowSparklineForSelectedDimension(MySender, Cydalio.Win.OLAP.SparklinePosition.Rank_Behaviour)
                ElseIf RTBShowRankTrendRankTrend.Checked Then
                    ShowSparklineForSelectedDimension(MySender, Cydalio.Win.OLAP.SparklinePosition.Rank_Trend)
                ElseIf RTBShowRankTrendDataBehaviour.Checked Then
                    ShowSparklineForSelectedDimension(MySender, Cydalio.Win.OLAP.SparklinePosition.Data_Behaviour)
                ElseIf RTBShowRankTrendDataTrend.Checked Then
                    ShowSparklineForSelectedDimension(MySender, Cydalio.Win.OLAP.SparklinePosition.Data_Trend)
                End If
            End If

            ' Without rank data the method stops here. The tab, the group states and the buttons
            ' left from an earlier call are kept as they were.
            rsData = MySender.RankTrendData
            If rsData Is Nothing Then
                Exit Sub
            End If
            ' The rank trend groups are enabled and the pivot layout and action groups disabled
            ' together, so only the designer groups for this kind of panel respond.
            RibbonTabRankTrend.Visible = True
            RGRankTrendDesign.Enabled = True
            RGPivotLayout.Enabled = False
            RGRankTrendHierarchy.Enabled = True
            RGRankTrendDisplayMember.Enabled = True
            RGRankTrendMember.Enabled = True
            RGRankTrendMeasure.Enabled = True
            RGRankTrendSlicers.Enabled = True
            RGPivotActions.Enabled = False
            ' All five groups are emptied before refilling, so repeated calls for the same or
            ' another table do not pile up buttons.
            RGRankTrendHierarchy.Items.Clear()
            RGRankTrendDisplayMember.Items.Clear()
            RGRankTrendMember.Items.Clear()
            RGRankTrendMeasure.Items.Clear()
            RGRankTrendSlicers.Items.Clear()

            ' Buttons are built only when the rank data has rows; with zero rows the five groups
            ' are left enabled but empty.
            If rsData.Rows.Count > 0 Then
                hierarchy = rsData.Hierarchy
                If Not hierarchy Is Nothing Then
                    btn = New C1.Win.C1Ribbon.RibbonButton
                    str = hierarchy.Caption
                    cvButton = New CVRibbonButton

                    ' Select Case True takes the first property that is True, in this order. A
                    ' hierarchy that is both a measure hierarchy and parent-child therefore gets
                    ' index 54.
                    Select Case True
                        Case hierarchy.IsMeasureHierarchy
                            btn.SmallImage = ImageListHierarchy.Images(54)
                        Case hierarchy.IsParentChildHierarchy
                            btn.SmallImage = ImageListHierarchy.Images(51)
                        Case hierarchy.IsUserDefined
                            btn.SmallImage = ImageListHierarchy.Images(52)
                        Case Else
                            btn.SmallImage = ImageListHierarchy.Images(53)
                    End Select

                    ' The label falls back from Caption to Name, and then to an empty string when
                    ' both are empty.
                    If String.IsNullOrEmpty(str) Then
                        str = hierarchy.Name
                    End If
                    If String.IsNullOrEmpty(str) Then
                        str = ""
                    End If

                    ' Labels longer than 20 characters keep their first 20 and gain "...". A
                    ' 25-character caption becomes 23 characters, while one of exactly 20 is shown
                    ' whole.
                    If str.Length > 20 Then
                        btn.Text = str.Substring(0, Math.Min(20, str.Length)) & "..."
                    Else
                        btn.Text = str
                    End If
                    ' Every button in every group uses the same Click handler, OnShowDesigner.
                    AddHandler btn.Click, AddressOf Me.OnShowDesigner

                    RGRankTrendHierarchy.Items.Add(btn)
                End If

                ' The display member gets a button built the same way as the hierarchy's: Caption,
                ' then Name, then empty, cut at 20 characters. Its image is a fixed large one
                ' rather than one chosen by kind.
                displaymember = rsData.DisplayMember
                If Not displaymember Is Nothing Then
                    btn = New C1.Win.C1Ribbon.RibbonButton
                    str = displaymember.Caption
                    cvButton = New CVRibbonButton

                    btn.LargeImage = ImageListCubeObjects.Images(82)

                    If String.IsNullOrEmpty(str) Then
                        str = displaymember.Name
                    End If
                    If String.IsNullOrEmpty(str) Then
                        str = ""
                    End If

                    If str.Length > 20 Then
                        btn.Text = str.Substring(0, Math.Min(20, str.Length)) & "..."
                    Else
                        btn.Text = str
                    End If
                    AddHandler btn.Click, AddressOf Me.OnShowDesigner

                    RGRankTrendDisplayMember.Items.Add(btn)

                End If

                ' The member's button repeats the display member's pattern and image, but goes
                ' into the member group.
                member = rsData.Member
                If Not member Is Nothing Then
                    btn = New C1.Win.C1Ribbon.RibbonButton
                    str = member.Caption
                    cvButton = New CVRibbonButton

                    btn.LargeImage = ImageListCubeObjects.Images(82)

                    If String.IsNullOrEmpty(str) Then
                        str = member.Name
                    End If
                    If String.IsNullOrEmpty(str) Then
                        str = ""
                    End If

                    If str.Length > 20 Then
                        btn.Text = str.Substring(0, Math.Min(20, str.Length)) & "..."
                    Else
                        btn.Text = str
                    End If
                    AddHandler btn.Click, AddressOf Me.OnShowDesigner
                    RGRankTrendMember.Items.Add(btn)

                End If


                ' The measure's button follows the same pattern with a different large image
                ' index.
                measure = rsData.Measure
                If Not measure Is Nothing Then
                    btn = New C1.Win.C1Ribbon.RibbonButton
                    str = measure.Caption
                    cvButton = New CVRibbonButton

                    btn.LargeImage = ImageListCubeObjects.Images(77)

                    If String.IsNullOrEmpty(str) Then
                        str = measure.Name
                    End If
                    If String.IsNullOrEmpty(str) Then
                        str = ""
                    End If

                    If str.Length > 20 Then
                        btn.Text = str.Substring(0, Math.Min(20, str.Length)) & "..."
                    Else
                        btn.Text = str
                    End If
                    AddHandler btn.Click, AddressOf Me.OnShowDesigner
                    RGRankTrendMeasure.Items.Add(btn)

                End If

                ' Slicer labels use only Caption, with no Name fallback, so a slicer without a
                ' caption gets a button with empty text.
                If rsData.Slicers.Count > 0 Then
                    For Each o In rsData.Slicers
                        ' A slicer without a Value gets no button; the slicers after it still do.
                        If o.ServerObject Is Nothing Then
                            Continue For
                        End If
                        ' Each kept slicer gets its own button, added in the order of
                        ' rsData.Slicers and truncated like the others.
                        btn = New C1.Win.C1Ribbon.RibbonButton
                        str = o.Caption
                        cvButton = New CVRibbonButton

                        btn.LargeImage = ImageListCubeObjects.Images(82)

                        If String.IsNullOrEmpty(str) Then
                            str = ""
                        End If

                        If str.Length > 20 Then
                            btn.Text = str.Substring(0, Math.Min(20, str.Length)) & "..."
                        Else
                            btn.Text = str
                        End If
                        AddHandler btn.Click, AddressOf Me.OnShowDesigner
                        RGRankTrendSlicers.Items.Add(btn)

                    Next

                End If

            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
