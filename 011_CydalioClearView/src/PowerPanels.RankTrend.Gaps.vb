Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP

' The rank trend tab's menus through the names the main window holds. The first commit's InitialiseRankTrendMenus
' (PowerPanels.RankTrendTable.2.Other.vb) and OnRankTrendMenuClick (PowerPanels.83.vb) rest on another ribbon and rank
' data design and stay out of the build (README).
Partial Public Class PowerPanels

    ' The group of the rank analysis's objects, each button opening its designer (OnShowDesigner).
    Private RGRankTrendDesign As RibbonGroup

    ''' <summary>
    ''' Builds the rank trend tab's Show group (statistics; its launcher opens the rank trend explorer) and Sparklines
    ''' group (rank and data behaviour and trend) once, each item handled by OnRankTrendMenuClick, and sets their check
    ''' boxes from the table's options; then a button for each object of the table's rank analysis (rows, start and end
    ''' periods, measure, filters), its caption cut to 20 characters, opens the designer on it (OnShowDesigner).
    ''' </summary>
    Private Sub InitialiseRankTrendMenus(ByVal MySender As RankTrendTable)
        If RGRankTrendShow Is Nothing Then
            RGRankTrendShow = New RibbonGroup With {.Name = "RGRankTrendShow", .Text = "Show", .HasLauncherButton = True}
            RTBShowRankTrendStatistics = New RibbonCheckBox("Statistics") With {.Name = "RTBShowRankTrendStatistics"}
            RGRankTrendShow.Items.Add(RTBShowRankTrendStatistics)
            RTRankTrend.Groups.Add(RGRankTrendShow)
            RGRankTrendSparkline = New RibbonGroup With {.Name = "RGRankTrendSparkline", .Text = "Sparklines"}
            RTBShowRankTrendRankBehaviour = New RibbonCheckBox("Rank Behaviour") With {.Name = "RTBShowRankTrendRankBehaviour"}
            RTBShowRankTrendRankTrend = New RibbonCheckBox("Rank Trend") With {.Name = "RTBShowRankTrendRankTrend"}
            RTBShowRankTrendDataBehaviour = New RibbonCheckBox("Data Behaviour") With {.Name = "RTBShowRankTrendDataBehaviour"}
            RTBShowRankTrendDataTrend = New RibbonCheckBox("Data Trend") With {.Name = "RTBShowRankTrendDataTrend"}
            RGRankTrendSparkline.Items.AddRange(New RibbonItem() {RTBShowRankTrendRankBehaviour, RTBShowRankTrendRankTrend, New RibbonSeparator(), RTBShowRankTrendDataBehaviour, RTBShowRankTrendDataTrend})
            RTRankTrend.Groups.Add(RGRankTrendSparkline)
            AddHandler RGRankTrendShow.DialogLauncherClick, AddressOf OnRankTrendMenuClick
            For Each MyCheckBox As RibbonCheckBox In New RibbonCheckBox() {RTBShowRankTrendStatistics, RTBShowRankTrendRankBehaviour, RTBShowRankTrendRankTrend, RTBShowRankTrendDataBehaviour, RTBShowRankTrendDataTrend}
                AddHandler MyCheckBox.Click, AddressOf OnRankTrendMenuClick
            Next
        End If
        RTBShowRankTrendStatistics.Checked = MySender.ShowStatistics
        RTBShowRankTrendRankBehaviour.Checked = MySender.ShowRankBehaviour
        RTBShowRankTrendRankTrend.Checked = MySender.ShowRankTrend
        RTBShowRankTrendDataBehaviour.Checked = MySender.ShowDataBehaviour
        RTBShowRankTrendDataTrend.Checked = MySender.ShowDataTrend
        If MySender.RSData Is Nothing Then Exit Sub
        If RGRankTrendDesign Is Nothing Then
            RGRankTrendDesign = New RibbonGroup With {.Name = "RGRankTrendDesign", .Text = "Rank Analysis"}
            RTRankTrend.Groups.Add(RGRankTrendDesign)
        End If
        RGRankTrendDesign.Items.Clear()
        For Each MyObject As Cydalio.OlapParser.ParserObject In MySender.RSData.RowData.Concat(MySender.RSData.StartMemberData).Concat(MySender.RSData.EndMemberData).Concat(MySender.RSData.MeasureData).Concat(MySender.RSData.FilterData)
            Dim MyCaption As String = If(MyObject.Caption, "")
            Dim MyButton As New RibbonButton(If(MyCaption.Length > 20, MyCaption.Substring(0, 20) & "...", MyCaption))
            AddHandler MyButton.Click, AddressOf Me.OnShowDesigner
            RGRankTrendDesign.Items.Add(MyButton)
        Next
    End Sub

    ''' <summary>
    ''' The rank trend menus act on the current rank trend table: the Show group's launcher opens the rank trend
    ''' explorer on it (its statistics and current member grids), and each check box shows or hides its columns of the table.
    ''' </summary>
    Private Sub OnRankTrendMenuClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MyRankTrendTable As RankTrendTable = Me.RankTrendTable
        If MySender Is Nothing OrElse MyRankTrendTable Is Nothing Then Exit Sub
        If MySender Is RGRankTrendShow Then
            Me.ShowExplorer(Me.RankTrendExplorer)
            Me.RankTrendExplorer.Execute()
        ElseIf MySender Is RTBShowRankTrendStatistics Then
            MyRankTrendTable.ShowStatistics = RTBShowRankTrendStatistics.Checked
        ElseIf MySender Is RTBShowRankTrendRankBehaviour Then
            MyRankTrendTable.ShowRankBehaviour = RTBShowRankTrendRankBehaviour.Checked
        ElseIf MySender Is RTBShowRankTrendRankTrend Then
            MyRankTrendTable.ShowRankTrend = RTBShowRankTrendRankTrend.Checked
        ElseIf MySender Is RTBShowRankTrendDataBehaviour Then
            MyRankTrendTable.ShowDataBehaviour = RTBShowRankTrendDataBehaviour.Checked
        ElseIf MySender Is RTBShowRankTrendDataTrend Then
            MyRankTrendTable.ShowDataTrend = RTBShowRankTrendDataTrend.Checked
        End If
    End Sub

End Class
