' Pops up the prepared context menu on right-click and keeps the first column nearly as wide as
' the control on resize.
Imports Cydalio.OLAPServer
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Exceptions
Imports Cydalio.Resources
Imports C1.Win.C1Command
Imports Cydalio.Connectors
Imports System.Xml.Serialization

Partial Public Class DataOlapReport
    Inherits ListView
    Implements Common.ISuperToolTip
    Implements Common.IColorSchema
    Implements Common.IImageList



    Private Sub DataOlapReport_MouseUp(ByVal MySender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Dim pos As Point
        Dim ShowMenu As Boolean

        ' Only the right button opens the menu, and only when the menu already has items.
        ShowMenu = (e.Button = Windows.Forms.MouseButtons.Right) AndAlso (PopupMenu.Items.Count > 0)
        If Not ShowMenu Then Exit Sub
        '
        'Show the already populated menu
        '
        pos = New Point(e.X, e.Y)
        ' The mouse coordinates are relative to the control, so they are converted to screen
        ' coordinates for Show.
        PopupMenu.Show(Me.PointToScreen(pos))
    End Sub
    Private Sub DataOlapReport_Resize(ByVal MySender As Object, ByVal e As EventArgs) Handles Me.Resize
        Try
            Const RIGHT_EDGE As Integer = 5
            ' A 300-pixel-wide control gives a 295-pixel column; if there are no columns, the
            ' error is ignored.
            Me.Columns.Item(0).Width = Me.Width - RIGHT_EDGE
        Catch ex As Exception
        End Try
    End Sub
End Class
