' Sends the editor's text to the attached DAX table as a query when the Execute menu item is
' clicked.
Partial Public Class PowerDAXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILicense
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.IImageList

#Region " Events"

    Private Sub MenuExecute_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuExecute.Click

        ' Text made only of spaces trims to empty, so no query is sent for it.
        If Not String.IsNullOrEmpty(Trim(Me.MdxEditor.Text)) Then
            ' With no table attached, the click does nothing.
            If Me.DAXTable IsNot Nothing Then
                Me.DAXTable.ExecuteQuery(Me.MdxEditor.Text)
            End If
        End If
    End Sub



#End Region

End Class
