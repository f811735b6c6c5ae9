' Reacts to SmartPanel header clicks: a busy click cancels the query of the panel's first hosted
' control, and an error click shows the ApplicationError kept in the Tag of its first header.
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls

Partial Public Class PowerMDXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm


#Region " Constants "


#End Region

#Region " Variables "

#End Region

#Region " Properties "


#End Region

#Region " Methods "


    Private Sub OnSmartPanelHeaderClick(ByRef MySender As Object, ByVal e As Win.Controls.CPHeaderClickEventArgs)
    End Sub

    Private Sub OnSmartPanelBusyClick(ByRef MySender As Object, ByVal e As Win.Controls.CPHeaderClickEventArgs)

        If MySender Is Nothing Then Exit Sub
        ' This is an exact type comparison, so controls derived from SmartPanel are ignored.
        If MySender.GetType IsNot GetType(SmartPanel) Then Exit Sub

        Dim SP As SmartPanel = DirectCast(MySender, SmartPanel)
        '-- Cancel query running.
        If SP.Controls.Count <= 0 Then Exit Sub

        ' GetInterface finds IQuery by its full name and returns Nothing when the first child
        ' lacks it, which leaves the query running.
        Dim aType As Type = SP.Controls(0).GetType().GetInterface(GetType(IQuery).ToString())

        If aType IsNot Nothing AndAlso aType.IsInterface Then

            CType(SP.Controls(0), IQuery).CancelQuery()


        End If
    End Sub

    Private Sub OnSmartPanelErrorClick(ByRef MySender As Object, ByVal e As Win.Controls.CPHeaderClickEventArgs)

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType IsNot GetType(SmartPanel) Then Exit Sub

        Dim SP As SmartPanel = DirectCast(MySender, SmartPanel)

        If SP.CPHeaders.Count <= 0 Then Exit Sub

        Dim Header As CPHeader = SP.CPHeaders(0)

        If Header.Tag Is Nothing Then Exit Sub
        ' Again an exact type match, so subclasses of ApplicationError are not shown.
        If Header.Tag.GetType IsNot GetType(ApplicationError) Then Exit Sub

        Dim AR As ApplicationError = DirectCast(Header.Tag, ApplicationError)
        ' Description becomes the message text and Source the caption.
        MessageBox.Show(AR.Description, AR.Source, MessageBoxButtons.OK, MessageBoxIcon.Error)


    End Sub

#End Region

End Class
