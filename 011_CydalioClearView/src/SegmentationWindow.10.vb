' Left out (README): a segmentation window of another design (PowerSegmentation is the built one): nothing that builds creates it.
#Region " Imports "

Imports PowerPanels.Repositories
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.ConnectionSettings
Imports Cydalio.Common.Utility
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Administration
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL
Imports Cydalio.Solutions
Imports Cydalio.BIAnalysis.Components
Imports Cydalio.BIAnalysis.CExams
Imports Cydalio.BIAnalysis.Segmentation
Imports C1.Win.C1Chart
Imports C1.Win.C1Report
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Input
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports System.IO
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap

#End Region

Partial Public Class SegmentationWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ' Controls 

    Friend Sub InitialiseControls(ByVal MySegmentationControl As SegmentationControl)
        ' Icons, the measures toolbox and the measure group menu are set up first, before any SA
        ' data is loaded below.
        MenuControl.InitialiseIcons(Me)

        ToolboxMeasures.BuildToolbox()

        Me.PopulateMeasureGroups()

        Dim MyIcon As System.Drawing.Icon

        Try
            Dim MyAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
            ' If the resource is missing, the stream is Nothing and the Icon constructor throws,
            ' so the form keeps its default icon and the error is only reported silently.
            Dim MyIconStream As System.IO.Stream = MyAssembly.GetManifestResourceStream("PowerPanels24.ico")

            If MyIcon Is Nothing Then
                MyIcon = New System.Drawing.Icon(MyIconStream)
            End If

            Me.Icon = MyIcon
        Catch ex As Exception
            ErrorModule.SilentProcessException(ex)
        End Try

        Me.tabRibbon.SelectedIndex = 0

        ' Without a SegmentationControl, the SA control is not added and no SA data is loaded, but
        ' the ribbon, views, localisation and colours are still set up.
        If Not MySegmentationControl Is Nothing Then
            Me.OlapCubeMainControl.AddControl(Me.SAControl)

            ' The explorer gets this window's Segmentation before InitialiseSAData runs.
            SegmentationExplorer.Segmentation = Me.Segmentation

            Me.InitialiseSAData(MySegmentationControl)
        End If

        AddHandler MyRibbon.TabSelected, AddressOf Me.OnRibbonTabSelected

        Me.UpdateToolTipItems(Me)

        ' The window starts with the panel parameters view on and the multidimensional view off.
        Me.EnablePanelParametersView(True)
        Me.EnableMultidimensionalView(False)

        Me.ApplyLocalization()

        ' Each panel takes its colour schema from ApplicationManager when one is set, otherwise
        ' from PanelManager.
        For Each MyPanel As SmartPanel In Me.ApplicationPanels
            If Me.ApplicationManager Is Nothing Then
                MyPanel.UpdateColorSchema(CType(Me.PanelManager, Cydalio.Common.IColorSchema))
            Else
                MyPanel.UpdateColorSchema(CType(Me.ApplicationManager, Cydalio.Common.IColorSchema))
            End If
        Next
    End Sub

#Region " Measure Groups "

    Private Sub OnMeasureGroupSelected(ByVal MySender As Object, ByVal e As System.EventArgs)
        ' This handles clicks on measure group ribbon buttons, and the button's Tag decides the
        ' action.
        If MySender Is Nothing Then Exit Sub

        Dim MyMeasureGroupButton = TryCast(MySender, C1.Win.C1Ribbon.RibbonButton)
        If MyMeasureGroupButton Is Nothing Then
            Exit Sub
        End If

        If MyMeasureGroupButton.Tag Is Nothing Then Exit Sub

        ' Tag types are compared exactly, so a subclass of MeasureGroups or MeasureGroup matches
        ' neither branch, and any other Tag is ignored.
        If MyMeasureGroupButton.Tag.GetType() Is GetType(MeasureGroups) Then
            ' Failures here are swallowed, so the clicked item is still selected in the dropdown.
            Try
                Me.SettingsExplorer.ClearMeasureGroup()
                Me.SegmentsExplorer.ClearMeasureGroup()
                Me.SegmentationExplorer.ClearMeasureGroup()
            Catch ex As Exception
            End Try

            ' -- Select in dropdown container

            SelectDropDownItem(Me.MeasureGroupsMenu, MyMeasureGroupButton)
        ElseIf MyMeasureGroupButton.Tag.GetType() Is GetType(MeasureGroup) Then
            ' All three explorers get the same MeasureGroup, the one held in the button's Tag.
            Try
                Me.SettingsExplorer.MeasureGroup = CType(MyMeasureGroupButton.Tag, MeasureGroup)
                Me.SegmentsExplorer.MeasureGroup = CType(MyMeasureGroupButton.Tag, MeasureGroup)
                Me.SegmentationExplorer.MeasureGroup = CType(MyMeasureGroupButton.Tag, MeasureGroup)
            Catch ex As Exception
            End Try

            ' -- Select in dropdown container

            SelectDropDownItem(Me.MeasureGroupsMenu, MyMeasureGroupButton)
        End If
    End Sub

#End Region

    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs)
        Me.Close()

        ' The flag is set only after Close returns, so handlers that run during closing still see
        ' its earlier value.
        mvarDialogOk = True
    End Sub

End Class
