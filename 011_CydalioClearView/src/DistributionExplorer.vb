' Declares the designer half of a docking tab page that implements IColorSchema, holding its tab
' controls, two sets of grid column index constants and the state fields its other members share.
Imports Cydalio.Common
Imports Lormetro.Core.Net2
Imports Cydalio.ReportingServices

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DistributionExplorer
    Inherits C1.Win.C1Command.C1DockingTabPage
    Implements IColorSchema

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if releasing the component container
        ' throws.
        Try
            ' Components are released only on an explicit dispose, not from a finalizer, and only
            ' when a container was created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabMain As Cydalio.Win.Controls.CPTabControl
    Friend WithEvents PageRange As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageRangeData As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageRangeGraph As Cydalio.Win.Controls.CPTabPage

    ''' <summary>
    ''' These column positions run 0 to 4, with the high end of a range at 3, after the colour
    ''' column at 2.
    ''' </summary>
    Private Const FIELD_NUMBER As Integer = 0
    Private Const FIELD_RANGE_LOW As Integer = 1
    Private Const FIELD_COLOR As Integer = 2
    Private Const FIELD_RANGE_HIGH As Integer = 3
    Private Const FIELD_CELLS As Integer = 4

    'Segment Data
    Private Const CP_RANGE_STYLE As String = "CPRangeStyle"

    ''' <summary>
    ''' These segment indices reuse the values 0 to 4 of the range columns above, so the two sets
    ''' must not be mixed.
    ''' </summary>
    Private Const FIELD_SUBTOTAL As Integer = 0
    Private Const FIELD_SEGMENT As Integer = 1
    Private Const FIELD_NAME As Integer = 2
    Private Const FIELD_VALUE As Integer = 3
    Private Const FIELD_PERCENTAGE_SERIES As Integer = 4
    Private Const FIELD_PERCENTAGE_SET As Integer = 5

    Private mvarIsPreparingRangeGrid As Boolean
    Private mvarMouseRow As Integer
    Private mvarMouseCol As Integer

    Private mvarGraph2DRange As C1.Win.C1Chart.C1Chart
    Private mvarCaller As IPowerPanel
End Class
