' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerSegmentation.11.vb.

Imports System.ComponentModel
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Diagnostics
Imports System.Windows.Forms
Imports C1.C1Excel
Imports C1.Win.C1Input
Imports C1.Win.C1Chart
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Report
Imports C1.Win.C1Command
Imports Cydalio.DBServer
Imports Cydalio.Win.SQL
Imports Cydalio.Common
Imports Cydalio.Common.Utils
Imports Cydalio.Win.Differential
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.BIAnalysis.Segmentation
Imports PowerPanels.Repositories

Partial Public Class PowerSegmentation

    Friend Shared Function GetSuperTooltip(owner As Object) As Object
        Return DirectCast(owner, ISuperToolTip).C1SuperTooltip
    End Function

    Friend Shared Function GetImageList32(owner As Object) As Object
        Return DirectCast(owner, IImageList).ImageList32
    End Function

    Friend Shared Function GetImageList24(owner As Object) As Object
        Return DirectCast(owner, IImageList).ImageList24
    End Function

End Class
