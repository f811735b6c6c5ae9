' Resolves the report control's color scheme from its surroundings and prepares the context menu
' used for rank analysis. The ColorSchema getter asks the hosting form first, then any open power
' panel, and otherwise falls back to a fixed default; assigned values are not stored. The menu
' routine creates its popup and items once, then puts several of them back into a disabled,
' untagged state on every call.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Printing
Imports C1.C1Report
Imports C1.Win.C1Report

Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Server
Imports Cydalio.Win.Common
Imports Cydalio.Win.DB
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Olap
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL

Imports Cydalio.Win.Data

Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Connection
Imports C1.C1Excel
Imports C1.Win.C1Command
Imports Cydalio.Win.Controls.Editors

Imports Cydalio.Win.Web

Partial Public Class DimOlapReport
    Inherits Win.OLAP.CubeObjectsSource

#Region "******************************* Color *******************************"

    Public Overrides Property ColorSchema As Constants.ColorSchemaEnum
        Get
            ' FindForm returns Nothing while the control is not yet placed on a form, so the
            ' lookup falls through to the scan of all open forms.
            Dim OpenedForm As Form = Me.FindForm()

            If (OpenedForm IsNot Nothing) Then
                ' GetInterface yields Nothing when the form does not implement IColorSchema, which
                ' skips the cast below.
                Dim ColorSchemaType As Type = OpenedForm.GetType().GetInterface(GetType(IColorSchema).FullName)

                If (ColorSchemaType IsNot Nothing) AndAlso (ColorSchemaType.IsInterface) Then
                    Return CType(OpenedForm, IColorSchema).ColorSchema

                End If
            End If

            ' The first open form, in Application.OpenForms order, that implements IPowerPanel
            ' supplies the scheme.
            Dim OpenedForms As FormCollection = Application.OpenForms

            If (OpenedForms IsNot Nothing) AndAlso (OpenedForms.Count > 0) Then
                For Each OpenedForm In OpenedForms
                    Dim PowerPanelType As Type = OpenedForm.GetType().GetInterface(GetType(IPowerPanel).FullName)

                    If (PowerPanelType IsNot Nothing) AndAlso (PowerPanelType.IsInterface) Then
                        Return CType(OpenedForm, IPowerPanel).ColorSchema

                    End If
                Next
            End If

            ' Reached when no form provides a scheme, for example when the control is unparented
            ' and no power panel is open.
            Return Constants.ColorSchemaEnum.Blackish
        End Get

        Set(ByVal value As Constants.ColorSchemaEnum)
        End Set
    End Property

#End Region

    Friend Sub PrepareContextMenuForRankAnalysis(ByRef MyData As Object)
        ' Each item is created only when missing, so repeated calls reuse the same menu and items.
        If (PopupMenu Is Nothing) Then
            PopupMenu = New ContextMenuStrip
            PopupMenu.Font = New Font("Tahoma", 8.0!, FontStyle.Regular, GraphicsUnit.Point)
        End If

        If (MenuAddToRows Is Nothing) Then
            MenuAddToRows = New ToolStripMenuItem("Add to Row Area")
        End If

        If (MenuAddToColumns Is Nothing) Then
            MenuAddToColumns = New ToolStripMenuItem("Add to Column Area")
        End If

        If (MenuAddToStartArea Is Nothing) Then
            MenuAddToStartArea = New ToolStripMenuItem("Add to Start Area")
        End If

        If (MenuAddToEndArea Is Nothing) Then
            MenuAddToEndArea = New ToolStripMenuItem("Add to End Area")
        End If

        If (MenuAddToFilter Is Nothing) Then
            MenuAddToFilter = New ToolStripMenuItem("Add to Filter Area")
        End If

        If (MenuAddToMeasureArea Is Nothing) Then
            MenuAddToMeasureArea = New ToolStripMenuItem("Add to Measure Area")
        End If

        ' These five items are disabled and untagged on each call, so a later step must enable and
        ' tag them before use.
        MenuAddToRows.Enabled = False
        MenuAddToStartArea.Enabled = False
        MenuAddToEndArea.Enabled = False
        MenuAddToFilter.Enabled = False
        MenuAddToMeasureArea.Enabled = False

        MenuAddToRows.Tag = Nothing
        MenuAddToStartArea.Tag = Nothing
        MenuAddToEndArea.Tag = Nothing
        MenuAddToFilter.Tag = Nothing
        MenuAddToMeasureArea.Tag = Nothing
    End Sub

End Class
