' Left out (README): a segmentation window of another design (PowerSegmentation is the built one): nothing that builds creates it.
Imports Cydalio.Common 
Imports System.Data.SqlClient 

Imports C1.Win.C1Report 
Imports C1.Win.C1Command 
Imports C1.C1Excel 
Imports C1.Win.C1Ribbon 
Imports C1.Win.C1SuperTooltip 
Imports C1.Win.C1Chart 

Imports Cydalio.Common.Security 
Imports Cydalio.Common.Version 
Imports Cydalio.Common.Analysis 
Imports Cydalio.Common.Configuration 

Imports Cydalio.DBServer 
Imports Cydalio.DBServer.Connections 
Imports Cydalio.DBServer.Usage 

Imports Cydalio.Solutions 

Imports Cydalio.BIFramework 
Imports Cydalio.BIFramework.Data 

Imports Cydalio.Modeling.Common 

Imports Cydalio.Olap.Data 
Imports Cydalio.Olap.Configuration 
Imports Cydalio.Olap.Report 

Imports Cydalio.BIAnalysis.Segmentation

Imports Cydalio.Win.Common 
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls 
Imports Cydalio.Win.Controls.Editors 
Imports Cydalio.Win.Report 
Imports Cydalio.Win.Layout 
Imports Cydalio.Win.Layout.Services 
Imports Cydalio.Win.Layout.Panels 
Imports Cydalio.Win.OLAP 
Imports Cydalio.Win.SQL

Imports Cydalio.ReportingServices 

Imports Cydalio.Win.Controls.CSharp

Imports PowerPanels.Repositories

Partial Public Class SegmentationWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Drives the segmentation part of the ribbon form: the ribbon buttons here show the
    ''' segmentation panel, switch its view tabs and change a segmentation's type. Choosing a
    ''' segmented measure adds a submenu for it, with edit and remove buttons, under
    ''' RSBSegSelectedMeasure, then opens the panel on its first tab. Changing the type writes it to
    ''' Me.Segmentation and applies it to either the pivot table or the active segmentation control,
    ''' whichever the form holds. The panel's views are then reloaded, and the type toggles are set
    ''' again from the stored type. The handlers share SegmentationPanel, whose tabs run 0
    ''' simulation source, 1 default, 2 contribution, 3 members.
    ''' </summary>
    Private Sub OnSegmentationSelectedMeasure(ByVal MySender As Object, ByVal e As EventArgs)
        Dim caption As String
        Dim editButton As RibbonButton
        Dim found As Boolean
        Dim measureMenu As RibbonMenu
        Dim measure As Cydalio.Olap.Data.PivotMeasure
        Dim removeButton As RibbonButton
        Dim measureSegmentation As Cydalio.Olap.Data.Segmentation
        Dim item As RibbonItem

        If Me.ActiveSegmentationControl Is Nothing Then Return

        measure = CType(Me.ActiveSegmentationControl.SelectedMeasure, Cydalio.Olap.Data.PivotMeasure)
        ' A measure without a segmentation leaves the ribbon and panel untouched.
        If Not measure.HasSegmentation Then Return

        caption = CStr(measure.Caption)
        ' A 25-character caption shows as its first 20 characters plus "...", 23 in all; the
        ' submenu built below keeps the full caption.
        If caption.Length > 20 Then
            RSBSegSelectedMeasure.Text = caption.Substring(0, System.Math.Min(20, caption.Length)) & "..."
        Else
            RSBSegSelectedMeasure.Text = measure.Caption
        End If
        RSBSegSelectedMeasure.Tag = measure

        ' Submenus are matched by Measure.UniqueName. The comparison only looks at items whose Tag
        ' is exactly of type PivotMeasure, so the header label, which has no Tag, is skipped.
        found = False
        If RSBSegSelectedMeasure.Items.Count > 0 Then
            For Each item In RSBSegSelectedMeasure.Items
                If item.Tag IsNot Nothing Then
                    If item.Tag.GetType() Is GetType(Cydalio.Olap.Data.PivotMeasure) Then
                        If String.Equals(CType(item.Tag, Cydalio.Olap.Data.PivotMeasure).Measure.UniqueName, measure.Measure.UniqueName) Then
                            found = True
                            Exit For
                        End If
                    End If
                End If
            Next
        End If
        ' Choosing a measure that already has a submenu returns here, so the panel is not reopened
        ' or reinitialised.
        If found Then Return

        ' The header label is added only while the list is empty, so it stays the first item.
        If RSBSegSelectedMeasure.Items.Count = 0 Then
            RSBSegSelectedMeasure.Items.Add(New RibbonLabel("Remove/Edit"))
        End If

        measureMenu = New RibbonMenu()
        measureMenu.Tag = measure
        measureMenu.Text = caption
        measureMenu.SmallImage = Me.SmallImages.Images(75)

        editButton = New RibbonButton(CStr(My.Resources.EditSegmentation))
        editButton.Tag = measure
        ' The edit and remove handlers get the measure from the button's Tag.
        AddHandler editButton.Click, AddressOf OnEditSelectedSegmentation
        measureMenu.Items.Add(editButton)

        removeButton = New RibbonButton(CStr(My.Resources.RemoveSegmentation))
        removeButton.SmallImage = Me.SmallImages.Images(7)
        removeButton.Tag = measure
        AddHandler removeButton.Click, AddressOf OnRemoveSelectedSegmentation
        measureMenu.Items.Add(removeButton)

        RSBSegSelectedMeasure.Items.Add(measureMenu)

        ' The panel is shown first, then tab 0 is selected.
        OnShowSegmentation(Nothing, EventArgs.Empty)
        Me.SegmentationPanel.ViewTabs.SelectedIndex = 0

        measureSegmentation = CType(measure.Segmentation, Cydalio.Olap.Data.Segmentation)
        ' The simulation source view is set up from the chosen measure's own segmentation, not
        ' from Me.Segmentation.
        CType(Me.SegmentationPanel.SimulationSourceView, SegSimulationSource).InitialiseControlState(measureSegmentation, True)
    End Sub

    Private Sub OnSegmentationType(ByVal MySender As Object, ByVal e As EventArgs)
        Dim current As Cydalio.Olap.Data.Segmentation
        Dim segmentationType As SegmentationEnum
        Dim pivot As Cydalio.Win.OLAP.PivotTable

        If MySender Is Nothing Then Return

        ' All three toggles are cleared first, so they stay off when there is no current
        ' segmentation.
        RTBSegTypeSimple.Pressed = False
        RTBSegTypeContribution.Pressed = False
        RTBSegTypeMembers.Pressed = False

        current = Me.Segmentation
        If current Is Nothing Then Return

        ' The current type is the starting value, so a sender that isn't one of the three toggles
        ' changes nothing and only resyncs the toggles.
        segmentationType = current.SegmentationType
        Select Case True
            Case MySender Is RTBSegTypeSimple
                segmentationType = SegmentationEnum.Simple
            Case MySender Is RTBSegTypeContribution
                segmentationType = SegmentationEnum.Contribution
            Case MySender Is RTBSegTypeMembers
                segmentationType = SegmentationEnum.Members
        End Select

        If segmentationType <> current.SegmentationType Then
            current.SegmentationType = segmentationType
            ' Select Case True takes the first true case: when a pivot table exists, the
            ' segmentation control is not reset.
            Select Case True
                Case Me.PivotTable IsNot Nothing
                    pivot = Me.PivotTable
                    ' A pivot without measures skips the apply step; the panel reload and the
                    ' toggle resync below still run.
                    If pivot IsNot Nothing AndAlso pivot.Measures IsNot Nothing AndAlso pivot.Measures.Count > 0 Then
                        pivot.ExecuteOperation(PivotTableOperations.ApplySegmentation, current)
                    End If
                Case Me.ActiveSegmentationControl IsNot Nothing
                    If Me.ActiveSegmentationControl IsNot Nothing Then
                        CType(Me.ActiveSegmentationControl, SegmentationControl).ResetSegmentation(current)
                    End If
            End Select

            ' The views are cleared and then each one is reloaded with the new type, but only once
            ' the panel has been initialised.
            If Me.SegmentationPanel.IsInitialised Then
                Me.SegmentationPanel.ClearViews()
                CType(Me.SegmentationPanel.SimulationSourceView, SegSimulationSource).InitialiseControlState(current, False)
                Me.SegmentationPanel.MembersView.LoadSegmentation(current)
                Me.SegmentationPanel.ContributionView.LoadSegmentation(current)
                Me.SegmentationPanel.DefaultView.LoadSegmentation(current)
            End If
        End If

        ' Exactly one toggle ends up pressed, matching the stored type.
        RTBSegTypeSimple.Pressed = (current.SegmentationType = SegmentationEnum.Simple)
        RTBSegTypeContribution.Pressed = (current.SegmentationType = SegmentationEnum.Contribution)
        RTBSegTypeMembers.Pressed = (current.SegmentationType = SegmentationEnum.Members)
    End Sub

    ''' <summary>
    ''' Runs only when segmentation is available and there is a sender. The panel is shown first,
    ''' and a sender outside the four view buttons leaves the selected tab as it was.
    ''' </summary>
    Private Sub OnShowSegmentationSource(ByVal MySender As Object, ByVal e As EventArgs)
        If Me.SegmentationAvailable Then
            If MySender IsNot Nothing Then
                OnShowSegmentation(Nothing, EventArgs.Empty)
                Select Case True
                    Case MySender Is RBSegViewSimulationSource
                        Me.SegmentationPanel.ViewTabs.SelectedIndex = 0
                    Case MySender Is RBSegViewDefault
                        Me.SegmentationPanel.ViewTabs.SelectedIndex = 1
                    Case MySender Is RBSegViewContribution
                        Me.SegmentationPanel.ViewTabs.SelectedIndex = 2
                    Case MySender Is RBSegViewMembers
                        Me.SegmentationPanel.ViewTabs.SelectedIndex = 3
                End Select
            End If
        End If
    End Sub

End Class
