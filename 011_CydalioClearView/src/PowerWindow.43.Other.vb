' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.43.vb.

Imports System.Xml.Serialization
Imports Cydalio.Win
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP.Repositories

Partial Public Class PowerWindow

    ''' <summary>
    ''' Looks up, among the docking tab pages, the explorer panel named by the String Tag of
    ''' RGPivotGraphGroupNext. Each page that implements IBaseDocument is asked whether it contains
    ''' that caption, and the first page whose Find returns a SmartPanel ends the search. The method
    ''' returns early when the tag is missing or empty, when no panel is found, or when the found
    ''' panel holds no controls.
    ''' </summary>
    Friend Sub PreparePivotGraphMenus(ByVal MyToolStripMenu As ToolStripMenuItem)
        Dim MyCaption As String
        Dim MyExplorer As Cydalio.Win.Controls.SmartPanel
        Dim DockingTabPage As C1.Win.C1Command.C1DockingTabPage
        Dim MyType As Type
        Dim MyPowerReportBaseExplorer As Cydalio.Win.OLAP.Source.IBaseDocument

        If Me.RGPivotGraphGroupNext.Tag Is Nothing Then
            Exit Sub
        End If

        MyCaption = String.Empty

        ' Only a String tag leads to the search; a tag of any other type passes straight to the
        ' end of the method.
        If Me.RGPivotGraphGroupNext.Tag.GetType Is GetType(String) Then
            MyCaption = CStr(Me.RGPivotGraphGroupNext.Tag)

            If String.IsNullOrEmpty(MyCaption) Then
                Exit Sub
            End If

            MyExplorer = Nothing

            If Me.DockingTabPageCol.TabPages.Count > 0 Then
                For Each DockingTabPage In Me.DockingTabPageCol.TabPages
                    ' GetInterface by full name returns Nothing for pages that do not implement
                    ' IBaseDocument, so the cast below runs only on pages that do.
                    MyType = DockingTabPage.GetType.GetInterface(GetType(Cydalio.Win.OLAP.Source.IBaseDocument).FullName)
                    If MyType IsNot Nothing AndAlso MyType.IsInterface Then
                        MyPowerReportBaseExplorer = CType(DockingTabPage, Cydalio.Win.OLAP.Source.IBaseDocument)
                        If MyPowerReportBaseExplorer.Contains(MyCaption) Then
                            MyExplorer = CType(MyPowerReportBaseExplorer.Find(MyCaption), Cydalio.Win.Controls.SmartPanel)
                            If MyExplorer IsNot Nothing Then
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If

            If MyExplorer Is Nothing Then
                Exit Sub
            End If

            If MyExplorer.Controls.Count <= 0 Then
                Exit Sub
            End If
        End If
    End Sub

End Class
