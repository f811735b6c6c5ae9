' Lets the user pick a pivot table style from a ribbon gallery, and exposes the style interfaces
' of whichever pivot grid is current. A gallery click turns the button's Tag into a CellStyle
' through IPivotTableStyle, falling back to the None style when that lookup finds nothing. It then
' stores the chosen tag on RSBPivotStyle, shows a shortened name there and passes the style to
' ResetStyle. SelectedStyle later re-reads that stored tag, so RSBPivotStyle.Tag is the state
' linking the two. Both interface properties prefer ActivePivotTableControl over PivotTable.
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
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents

    Private Sub OnSelectedPivotStyle(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim strPivotStyle, strSelectedPivotStyle As String
        Dim pvObj As Cydalio.Win.OLAP.IPivotTableStyle
        Dim oneStyle As CellStyle
        Dim galleryItem As RibbonButton

        pvObj = Me.IPivotTableStyle

        ' The click is ignored unless there is a style target, the sender is a RibbonButton and
        ' its Tag is set.
        If pvObj Is Nothing Then
            Exit Sub
        End If

        If MySender Is Nothing Then
            Exit Sub
        End If

        ' This compares exact types, so a class derived from RibbonButton is rejected too.
        If MySender.GetType IsNot GetType(RibbonButton) Then
            Exit Sub
        End If

        galleryItem = CType(MySender, RibbonButton)

        If galleryItem.Tag Is Nothing Then
            Exit Sub
        End If

        oneStyle = pvObj.GetSelectedStyle(galleryItem.Tag)

        strPivotStyle = String.Empty

        If oneStyle IsNot Nothing Then
            Me.RSBPivotStyle.Tag = galleryItem.Tag
            strPivotStyle = pvObj.GetSelectedStyleName(galleryItem.Tag)
        Else
            Me.RSBPivotStyle.Tag = PivotTableStyles.None
            oneStyle = pvObj.GetSelectedStyle(Me.RSBPivotStyle.Tag)
            strPivotStyle = pvObj.GetSelectedStyleName(Me.RSBPivotStyle.Tag)
        End If

        ' The caption stays "(none)" when no style resolves or its name is empty.
        Me.RSBPivotStyle.Text = "(none)"

        If oneStyle IsNot Nothing Then

            If Not String.IsNullOrEmpty(strPivotStyle) Then
                strSelectedPivotStyle = strPivotStyle

                ' Names over 20 characters are cut: a 25-character name shows its first 20
                ' characters plus "...", while a 20-character name shows whole.
                If strSelectedPivotStyle.Length() > 20 Then
                    Me.RSBPivotStyle.Text = strSelectedPivotStyle.Substring(0, Math.Min(20, strSelectedPivotStyle.Length())) & "..."
                Else
                    Me.RSBPivotStyle.Text = strPivotStyle
                End If
            End If

            ResetStyle(oneStyle)
        End If
    End Sub

    Public ReadOnly Property IPivotTableStyle() As Cydalio.Win.OLAP.IPivotTableStyle
        Get
            If Me.ActivePivotTableControl IsNot Nothing Then
                ' CType raises an error if the active control does not implement this interface.
                Return CType(Me.ActivePivotTableControl, Cydalio.Win.OLAP.IPivotTableStyle)
            ElseIf Me.PivotTable IsNot Nothing Then
                Return Me.PivotTable
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property IPivotStyle() As Cydalio.Olap.Data.IPivotStyle
        Get
            If Me.ActivePivotTableControl IsNot Nothing Then
                Return CType(Me.ActivePivotTableControl, Cydalio.Olap.Data.IPivotStyle)
            ElseIf Me.PivotTable IsNot Nothing Then
                Return Me.PivotTable
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property SelectedStyle() As C1.Win.C1FlexGrid.CellStyle
        Get
            Dim pvObj As Cydalio.Win.OLAP.IPivotTableStyle
            Dim oStyle As C1.Win.C1FlexGrid.CellStyle
            Dim bPivotTable As Boolean

            ' Returns Nothing before any style is chosen. Otherwise it looks the tag up again
            ' rather than caching, so the result follows the current pivot target.
            If Me.RSBPivotStyle.Tag Is Nothing Then
                Return Nothing
            End If

            pvObj = Me.IPivotTableStyle
            bPivotTable = pvObj IsNot Nothing

            If bPivotTable Then
                oStyle = pvObj.GetSelectedStyle(Me.RSBPivotStyle.Tag)

                Return oStyle
            Else
                Return Nothing

            End If
        End Get
    End Property

End Class
