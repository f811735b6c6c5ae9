' Refreshes the form's status bar menus whenever the find text box's text changes, except while
' the mvarFirstPass flag is set.
Imports Cydalio.Win.OLAP
Imports PowerPanels.Repositories
Imports Cydalio.Common.ToolTips
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Common.ImageGetter
Imports C1.Win.C1Command
Imports Cydalio.Common390.WinControls

Partial Public Class PowerSQLEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.ISQLTableEvents, Cydalio.Common.ISuperToolTip, Cydalio.Common.IColorSchema, Cydalio.Common.ILicense, Cydalio.Common.IImageList, IStatusBar

#Region "Events"

#End Region



    Private Sub txtFind_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The early return means text changes made while mvarFirstPass is True do not refresh the
        ' status bar menus.
        If mvarFirstPass = True Then Exit Sub
        SetStatusBarMenus()
        'Add more Text Change Handlers if necessary
    End Sub

End Class
