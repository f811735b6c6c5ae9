' Left out (README): the print dialog: called only by pieces that are themselves left out.
Imports Microsoft.Win32
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1FlexGridPrinter

Imports C1.C1Report
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D

Imports Cydalio.Common
Imports Cydalio.Common.Program
Imports Cydalio.Common.ClassMarkup
Imports Cydalio.Win.SQL
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Connection

Imports Cydalio.OlapServer
Imports Cydalio.Solutions

Partial Public Class FormPrintReport
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Other Events"

    ''' --------------------------------------------------------------------------------
    Private Sub C1Ribbon1_RibbonEvent(ByVal sender As Object, ByVal e As C1.Win.C1Ribbon.RibbonEventArgs)
        ' Only click events from the ribbon go on to HandleRibbonItem; any other ribbon event type
        ' falls through and is ignored here.
        If e.EventType = C1.Win.C1Ribbon.RibbonEventType.Click Then
            ' The item is cast to RibbonItem before the call, so CType raises InvalidCastException
            ' when the event's item isn't a RibbonItem.
            HandleRibbonItem(CType(e.Item, C1.Win.C1Ribbon.RibbonItem))
        End If
    End Sub

    ''' --------------------------------------------------------------------------------

#End Region

End Class
