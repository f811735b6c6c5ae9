' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.14.vb.

Imports Cydalio.BI
Imports Cydalio.DBLibrary
Imports Cydalio.Analysis
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports System.Data.SqlClient
Imports Cydalio.Win.Connection
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerWindow

    ''' <summary>
    ''' Fills the High Area ribbon group. One toolbar holds a Segments label and five toggle buttons
    ''' for 5, 10, 15, 20 and 25 segments. A second toolbar holds an End Color picker. The handlers
    ''' are attached only after the initial Checked and Color values are set. The fields created
    ''' here are the ones OnHighAreaSegments and OnHighAreaColorChanged read, so both handlers
    ''' depend on this method having run.
    ''' </summary>
    Private Sub PrepareHighAreaMenus()

        ' Makes repeat calls do nothing. A second build would add duplicate items and attach every
        ' handler again, so each click would be handled twice.
        If RGHighArea.Items.Count > 0 Then
            Exit Sub
        End If

        RTHighAreaSegments = New C1.Win.C1Ribbon.RibbonToolBar
        RLHighAreaSegments = New C1.Win.C1Ribbon.RibbonLabel
        RTGHighAreaSegments = New C1.Win.C1Ribbon.RibbonToggleGroup
        RTBHighAreaSegments_5 = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBHighAreaSegments_10 = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBHighAreaSegments_15 = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBHighAreaSegments_20 = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBHighAreaSegments_25 = New C1.Win.C1Ribbon.RibbonToggleButton
        RTHighAreaColor = New C1.Win.C1Ribbon.RibbonToolBar
        RLHighAreaEndColor = New C1.Win.C1Ribbon.RibbonLabel
        RCPHighAreaColor = New C1.Win.C1Ribbon.RibbonColorPicker

        '
        'RGHighArea
        '
        Me.RGHighArea.Items.Add(Me.RTHighAreaSegments)
        Me.RGHighArea.Items.Add(Me.RTHighAreaColor)
        Me.RGHighArea.Name = "RGHighArea"
        Me.RGHighArea.Text = "High Area"

        '
        'RTHighAreaSegments
        '
        RTHighAreaSegments.Items.Add(RLHighAreaSegments)
        ' The separator is not kept in a field; it only sits between the label and the toggle
        ' group.
        RTHighAreaSegments.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        RTHighAreaSegments.Items.Add(RTGHighAreaSegments)
        RTHighAreaSegments.Name = "RTHighAreaSegments"

        '
        'RLHighAreaSegments
        '
        RLHighAreaSegments.Name = "RLHighAreaSegments"
        RLHighAreaSegments.Text = "Segments"
        '
        'RTGHighAreaSegments
        '
        RTGHighAreaSegments.Items.Add(RTBHighAreaSegments_5)
        RTGHighAreaSegments.Items.Add(RTBHighAreaSegments_10)
        RTGHighAreaSegments.Items.Add(RTBHighAreaSegments_15)
        RTGHighAreaSegments.Items.Add(RTBHighAreaSegments_20)
        RTGHighAreaSegments.Items.Add(RTBHighAreaSegments_25)
        RTGHighAreaSegments.Name = "RTGHighAreaSegments"

        '
        'RTBHighAreaSegments_5
        '
        RTBHighAreaSegments_5.Name = "RTBHighAreaSegments_5"
        ' 5 is the starting choice, matching the default NumberOfSegments of 5 in
        ' OnHighAreaSegments.
        RTBHighAreaSegments_5.Checked = True
        RTBHighAreaSegments_5.Text = "5"
        '
        'RTBHighAreaSegments_10
        '
        RTBHighAreaSegments_10.Name = "RTBHighAreaSegments_10"
        RTBHighAreaSegments_10.Text = "10"

        '
        'RTBHighAreaSegments_15
        '
        RTBHighAreaSegments_15.Name = "RTBHighAreaSegments_15"
        RTBHighAreaSegments_15.Text = "15"

        '
        'RTBHighAreaSegments_20
        '
        RTBHighAreaSegments_20.Name = "RTBHighAreaSegments_20"
        RTBHighAreaSegments_20.Text = "20"
        '
        'RTBHighAreaSegments_25
        '
        RTBHighAreaSegments_25.Name = "RTBHighAreaSegments_25"
        RTBHighAreaSegments_25.Text = "25"


        '
        'RTHighAreaColor
        '
        RTHighAreaColor.Items.Add(RLHighAreaEndColor)
        RTHighAreaColor.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        RTHighAreaColor.Items.Add(RCPHighAreaColor)
        RTHighAreaColor.Name = "RTHighAreaColor"

        '
        'RLHighAreaEndColor
        '
        RLHighAreaEndColor.Name = "RLHighAreaEndColor"
        RLHighAreaEndColor.Text = "End Color"
        '
        'RCPHighAreaColor
        '
        RCPHighAreaColor.SmallImage = My.Resources.ColorPicker
        RCPHighAreaColor.LargeImage = My.Resources.ColorPicker
        RCPHighAreaColor.Name = "RCPHighAreaColor"
        ' The picker starts at the current color scheme's HighAreaColor, not at a value read from
        ' the drill data.
        RCPHighAreaColor.Color = CurrentColorScheme.HighAreaColor

        ' All five buttons share one handler, which tells them apart by comparing the sender
        ' reference, not by Name or Text.
        AddHandler RTBHighAreaSegments_5.Click, AddressOf OnHighAreaSegments
        AddHandler RTBHighAreaSegments_10.Click, AddressOf OnHighAreaSegments
        AddHandler RTBHighAreaSegments_15.Click, AddressOf OnHighAreaSegments
        AddHandler RTBHighAreaSegments_20.Click, AddressOf OnHighAreaSegments
        AddHandler RTBHighAreaSegments_25.Click, AddressOf OnHighAreaSegments
        AddHandler RCPHighAreaColor.SelectedColorChanged, AddressOf OnHighAreaColorChanged

    End Sub
    ''' <summary>
    ''' Handles a click on a segment button. It works out the segment count from the sender, leaves
    ''' exactly one button checked, and re-segments the high area of the drill data only when the
    ''' count actually changes.
    ''' </summary>
    Private Sub OnHighAreaSegments(ByVal MySender As System.Object, _
                         ByVal e As System.EventArgs)
        Dim IsDirty As Boolean
        Dim NumberOfSegments As Integer
        Dim DistributionAnalysis As Cydalio.Olap.Data.IDistributionAnalysis

        If MySender Is Nothing Then
            Exit Sub
        End If

        ' If the sender is none of the five buttons, IsDirty stays False. The 5 button is then
        ' checked again and the data is not touched.
        IsDirty = False
        NumberOfSegments = 5

        ' Clearing all five and then setting each from NumberOfSegments leaves exactly one
        ' checked, whatever state the click left them in.
        RTBHighAreaSegments_5.Checked = False
        RTBHighAreaSegments_10.Checked = False
        RTBHighAreaSegments_15.Checked = False
        RTBHighAreaSegments_20.Checked = False
        RTBHighAreaSegments_25.Checked = False

        ' Select Case True with Is picks the first case whose sender reference matches. For
        ' example, clicking the 15 button gives NumberOfSegments = 15 and IsDirty = True.
        Select Case True
            Case MySender Is RTBHighAreaSegments_5
                IsDirty = True
                NumberOfSegments = 5
            Case MySender Is RTBHighAreaSegments_10
                IsDirty = True
                NumberOfSegments = 10
            Case MySender Is RTBHighAreaSegments_15
                IsDirty = True
                NumberOfSegments = 15
            Case MySender Is RTBHighAreaSegments_20
                IsDirty = True
                NumberOfSegments = 20
            Case MySender Is RTBHighAreaSegments_25
                IsDirty = True
                NumberOfSegments = 25
        End Select

        RTBHighAreaSegments_5.Checked = (NumberOfSegments = 5)
        RTBHighAreaSegments_10.Checked = (NumberOfSegments = 10)
        RTBHighAreaSegments_15.Checked = (NumberOfSegments = 15)
        RTBHighAreaSegments_20.Checked = (NumberOfSegments = 20)
        RTBHighAreaSegments_25.Checked = (NumberOfSegments = 25)

        If IsDirty Then
            ' DrillData is read through IDistributionAnalysis. If it is Nothing, the buttons are
            ' updated but nothing is recomputed.
            DistributionAnalysis = DrillData
            If DistributionAnalysis Is Nothing Then
                Exit Sub
            End If

            ' If the data has 10 segments and 15 is clicked, the buffer is dropped, the high area
            ' is split into 15 and the tables are refreshed. Clicking 10 again changes nothing.
            ' The buffer is removed before segmenting and the tables are refreshed last.
            If DistributionAnalysis.NumberOfSegments <> NumberOfSegments Then
                RemoveHighAreaBuffer()
                Call DistributionAnalysis.HighArea.Data.Segment(NumberOfSegments)
                RefreshTables()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Handles the High Area color picker. It compares the analysis' HighAreaColor with the
    ''' picker's Color and, when they differ, removes the high-area buffer and refreshes the tables.
    ''' </summary>
    Private Sub OnHighAreaColorChanged(ByVal MySender As System.Object, _
                       ByVal e As System.EventArgs)
        Dim DistributionAnalysis As Cydalio.Olap.Data.IDistributionAnalysis
        Dim NewColor As System.Drawing.Color
        Dim Dirty As Boolean

        ' While mvarFirstPass is set, picker changes are ignored entirely.
        If mvarFirstPass Then
            Exit Sub
        End If

        DistributionAnalysis = DrillData
        If DistributionAnalysis Is Nothing Then
            Exit Sub
        End If

        NewColor = DistributionAnalysis.HighAreaColor
        ' Color.Equals also compares known-color state. For example, Color.Red and
        ' Color.FromArgb(255, 0, 0) count as different and still cause a refresh.
        Dirty = Not (NewColor.Equals(RCPHighAreaColor.Color))

        If Dirty Then
            Call RemoveHighAreaBuffer()
            Call RefreshTables()
        End If

    End Sub

End Class
