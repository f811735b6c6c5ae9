' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerSegmentation.8.vb.

Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.BIAnalysis.Segmentation
Imports System.Runtime
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

Partial Public Class PowerSegmentation

    ''' <summary>
    ''' Handles clicks from the Small, Medium and Large node-size menu items. A sender that is none
    ''' of these changes nothing.
    ''' </summary>
    Private Sub RTBSegAnalysisNodeSize(ByVal MySender As Object, _
          ByVal e As System.EventArgs)

        Dim sc As SegmentationControl
        Dim rc As Boolean, rt As Boolean

        If (MySender Is Nothing) Then
            Exit Sub
        End If

        ' Node size applies only to the active segmentation control. When none is open, the click
        ' is ignored.
        sc = Me.CurrentSegmentationControl()
        If (sc Is Nothing) Then
            Exit Sub
        End If

        rc = True
        ' Matching is by reference to the menu item instances. The first match sets the size and
        ' returns, so at most one size is applied per click.
        rt = (MySender Is Me.MenuNodeSizeSmall)
        If (rt) Then
            sc.SetSANodeSize(SANodeSizeEnum.Small)
            Exit Sub
        End If

        rt = (MySender Is Me.MenuNodeSizeMedium)
        If (rt) Then
            sc.SetSANodeSize(SANodeSizeEnum.Medium)
            Exit Sub
        End If

        rt = (MySender Is Me.MenuNodeSizeLarge)
        If (rt) Then
            sc.SetSANodeSize(SANodeSizeEnum.Large)
            Exit Sub
        End If

    End Sub

End Class
