' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerPanels.109.vb.

Imports Tinn
Imports Cydalio
Imports Cydalio.Common.Data
Imports Cydalio.SQL
Imports Cydalio.SQL.Common
Imports Cydalio.Win.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Olap.Data
Imports Cydalio.Analysis.Data
Imports Cydalio.Win.Controls
Imports Cydalio.ReportingServices
Imports Cydalio.Win.Connection
Imports PowerPanels.Repositories
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Report
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Chart
Imports C1.C1Excel
Imports Microsoft.Win32
Imports System.IO.Compression
Imports System.ComponentModel

Partial Public Class PowerPanels

    Private Sub OnSelectedPivotStyle(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim strPivotStyle, strSelectedPivotStyle As String
        Dim pvObj As Cydalio.Win.OLAP.IPivotTableStyle
        Dim oneStyle As CellStyle
        Dim galleryItem As RibbonButton

        pvObj = Me.IPivotTableStyle

        If pvObj Is Nothing Then
            Exit Sub
        End If

        If MySender Is Nothing Then
            Exit Sub
        End If

        ' The exact type is compared, so a subclass of RibbonButton is ignored, not just other
        ' senders.
        If MySender.GetType IsNot GetType(RibbonButton) Then
            Exit Sub
        End If

        galleryItem = CType(MySender, RibbonButton)

        If galleryItem.Tag Is Nothing Then
            Exit Sub
        End If

        oneStyle = pvObj.GetPivotStyle(galleryItem.Tag)

        strPivotStyle = String.Empty

        If oneStyle IsNot Nothing Then
            Me.lblPivotStyle.Tag = galleryItem.Tag
            strPivotStyle = pvObj.GetPivotStyleName(galleryItem.Tag)
        Else
            ' The tag gave no style, so fall back to style 0. The label's Tag records the style
            ' actually applied, and SelectedStyle reads it back later.
            Me.lblPivotStyle.Tag = CType(0, PivotTableStyles)
            oneStyle = pvObj.GetPivotStyle(Me.lblPivotStyle.Tag)
            strPivotStyle = pvObj.GetPivotStyleName(Me.lblPivotStyle.Tag)
        End If

        ' The label keeps "(none)" when the name is empty or even the fallback style is Nothing.
        Me.lblPivotStyle.Text = "(none)"

        If oneStyle IsNot Nothing Then

            If Not String.IsNullOrEmpty(strPivotStyle) Then
                strSelectedPivotStyle = strPivotStyle

                ' Names over 20 characters become the first 20 plus "...". For example, a
                ' 25-character name shows as 23 characters.
                If strSelectedPivotStyle.Length() > 20 Then
                    Me.lblPivotStyle.Text = strSelectedPivotStyle.Substring(0, Math.Min(20, strSelectedPivotStyle.Length())) & "..."
                Else
                    Me.lblPivotStyle.Text = strPivotStyle
                End If
            End If

            ' The style is applied whenever one was found, even if its name is empty.
            SetSelectedPivotTableStyle(oneStyle)
        End If
    End Sub

    Public ReadOnly Property IPivotStyle() As Cydalio.Olap.Data.IPivotStyle
        Get
            If Me.ActivePivotTableControl IsNot Nothing Then
                Return CType(Me.ActivePivotTableControl, Cydalio.Olap.Data.IPivotStyle)
            ElseIf Me.PivotTable IsNot Nothing Then
                Return CType(Me.PivotTable, Cydalio.Olap.Data.IPivotStyle)
            Else
                Return Nothing
            End If
        End Get
    End Property

End Class
