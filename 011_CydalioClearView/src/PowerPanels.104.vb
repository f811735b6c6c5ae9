' Handles clicks on ribbon buttons whose tag is a colour scheme for the pivot table's simple view.
' A chain of guard checks each return early, and the shared field mvarSnapshotChanged acts as a
' busy flag so that a click arriving mid-way is ignored.
Imports VB = Microsoft.VisualBasic
Imports System
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.SystemIcons
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports C1.Win.C1Ribbon
Imports C1.Win.C1InputPanel
Imports C1.Win.C1SuperTooltip
Imports Cydalio.DBServer
Imports Cydalio.ReportingServices
Imports Cydalio.Win.Connection
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL
Imports Cydalio.Win.OLAP
Imports Cydalio.OlapServer
Imports Cydalio.BIAnalysis.Segmentation

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Data Members"
#End Region

#Region " Properties "
#End Region

#Region " Events Routines "
    Private Sub OnSimpleView(ByVal MySender As Object, ByVal e As EventArgs)
        Dim myRibbonButton As C1.Win.C1Ribbon.RibbonButton
        Dim mySnapshotSimpleColors As SnapshotSimpleColors
        Dim bHandled As Boolean
        Dim myItem As Integer

        ' A set flag means another call is still running, and returning here keeps calls from
        ' nesting.
        bHandled = mvarSnapshotChanged
        If bHandled Then
            Exit Sub
        End If

        bHandled = (MySender Is Nothing)
        If bHandled Then
            Exit Sub
        End If

        bHandled = (Me.PivotTable Is Nothing)
        If bHandled Then
            Exit Sub
        End If

        myRibbonButton = TryCast(MySender, C1.Win.C1Ribbon.RibbonButton)
        bHandled = (myRibbonButton Is Nothing)
        If bHandled Then
            Exit Sub
        End If

        bHandled = (myRibbonButton.Tag Is Nothing)
        If bHandled Then
            Exit Sub
        End If

        ' Only colour-scheme tags get past here. Any other tag clears the flag and returns.
        bHandled = Not (myRibbonButton.Tag.GetType Is GetType(SnapshotSimpleColors))
        If bHandled Then
            mvarSnapshotChanged = False
            Exit Sub
        End If

        ' The flag is set before the work starts, so a re-entrant call exits at the first check.
        mvarSnapshotChanged = True
        mySnapshotSimpleColors = CType(myRibbonButton.Tag, SnapshotSimpleColors)
        ' The tag converts to its underlying integer for the Select Case, and values other than 0,
        ' 1 or 2 match no case.
        myItem = mySnapshotSimpleColors
        Select Case myItem
            Case 0
            Case 1
            Case 2
        End Select

        ' The flag is cleared on the normal path so that the next click is accepted. It stays set
        ' if an exception leaves the method early.
        mvarSnapshotChanged = False
    End Sub
#End Region

End Class
