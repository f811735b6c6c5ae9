' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerMDXEditor.3.vb.

Imports System.Windows
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports C1.Win.C1Input
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions

Partial Public Class PowerMDXEditor : Inherits C1RibbonForm

    ''' <summary>
    ''' PowerPanel is created on first access as a measures-area report that includes all children.
    ''' On a later access it is given the Cube only while it has no Source. Every access then
    ''' rebinds it to the form's Source when the two differ, and docks it to fill its container.
    ''' </summary>
    Public Overridable ReadOnly Property DimensionsSource() As DimOlapReport
        Get
            If Me.PowerPanel Is Nothing Then
                Me.PowerPanel = New DimOlapReport(DimensionAreaEnum.Measures)
                Me.PowerPanel.DisplayMode = DimensionDisplayMode.IncludeAllChildren

            ElseIf Me.PowerPanel.Source Is Nothing Then
                Me.PowerPanel.Cube = Me.Cube
            End If

            ' This is a reference comparison, so the Source setter runs only when the panel holds
            ' a different object from the form's Source.
            If Not Me.PowerPanel.Source Is Me.Source Then
                Me.PowerPanel.Source = Me.Source
            End If

            Me.PowerPanel.Dock = DockStyle.Fill

            Return Me.PowerPanel
        End Get
    End Property

    ''' <summary>
    ''' MeasuresPanel follows the same lazy pattern with DisplayMode None. The Cube check is a
    ''' separate If rather than an ElseIf, so a newly created panel also receives the Cube before
    ''' its Source is set.
    ''' </summary>
    Public ReadOnly Property MeasureSource() As DimOlapReport
        Get
            If Me.MeasuresPanel Is Nothing Then
                Me.MeasuresPanel = New DimOlapReport(DimensionAreaEnum.Measures)
                Me.MeasuresPanel.DisplayMode = DimensionDisplayMode.None
            End If

            If Me.MeasuresPanel.Source Is Nothing Then
                Me.MeasuresPanel.Cube = Me.Cube
            End If

            If Me.MeasuresPanel.Source Is Nothing OrElse Not Me.MeasuresPanel.Source Is Me.Source Then
                Me.MeasuresPanel.Source = Me.Source
            End If

            Me.MeasuresPanel.Dock = DockStyle.Fill

            Return Me.MeasuresPanel
        End Get
    End Property

End Class
