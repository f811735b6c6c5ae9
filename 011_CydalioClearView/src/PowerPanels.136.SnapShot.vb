Imports System.IO
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls
Imports C1.Win.C1Command
Imports Cydalio.Win.OLAP
Imports Cydalio.Common
Imports Cydalio.OlapParser

Partial Public Class PowerPanels

' Moved out of PowerPanels.136.vb: the snapshot handler closes the page into a 'latest' tree node
' and saves a history (ClosePageToLatestNode, SaveHistory) that no file of this program holds; it
' was written for another design and stays out of the build; the button's plain handler stands in
' PowerPanels.Snapshot.Gaps.vb (README).

    Private Sub OnRBSnapShotNewWindow(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim objPage As IBaseDocument
        objPage = Me.CurrentDocument
        If objPage Is Nothing Then Return

        ' The page is marked saved before the close below, so the close sees it as not dirty.
        objPage.IsDirty = False
        'Sequence Needed: Close then Save.. Because once file is closed snapshot will disappear and will
        'not be added to the latest tree items
        ClosePageToLatestNode(objPage)
        SaveHistory(True, objPage, True)
    End Sub


End Class
