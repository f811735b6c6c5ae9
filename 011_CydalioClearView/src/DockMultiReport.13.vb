' Clears or inspects the report panels of a multi-report document by walking each sheet in
' CVReportSheets, then each main panel's SmartPanelGroups, then each group's SmartPanels, and
' looking only at the first control hosted in each panel. One routine clears the panels whose
' report viewer points at a given report server. Another reports whether any panel's query control
' reads from a given data source. The pivot-style property asks the surrounding forms, in a fixed
' order, for a style.
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP.Source
Imports C1.C1Preview
Imports Cydalio.ReportingServices.ObjectModel
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Connection

Partial Public Class DockMultiReport

    Inherits CVMultiReport

    ''' <summary>
    ''' Hands the refresh to the sheet itself.
    ''' </summary>
    Protected Sub RefreshObjects(ByRef MyReportSheet As CVReportSheet)
        MyReportSheet.Refresh()

    End Sub

    Public Overrides Sub Print()
    End Sub
    Public Overrides Sub PrintDocument()
    End Sub


    Public Overrides Sub PrintPreview()
    End Sub

    Private Sub LongPrintOperation(ByVal sender As Object, ByVal e As C1.C1Preview.LongOperationEventArgs)

    End Sub

    ''' <summary>
    ''' Every panel that matches is cleared, not only the first. A panel is considered only when its
    ''' first control's runtime type is exactly ReportViewerSource, because the Is comparison of
    ''' types rejects subclasses.
    ''' </summary>
    Public Overrides Sub ClearPanelWithThisReportServer(ByVal MyServer As ReportServer)
        Dim Found As Boolean
        Dim Sheet As SheetSource
        Dim Panel As SmartPanelViewer
        Dim aSmartPanel As SmartPanel
        Dim SinglePanelViewerSource As ReportViewerSource

        Found = False

        For Each Sheet In CVReportSheets

            If Sheet.MainPanel.SmartPanelGroups IsNot Nothing AndAlso Sheet.MainPanel.SmartPanelGroups.Count > 0 Then

                For Each Panel In Sheet.MainPanel.SmartPanelGroups
                    If Panel.SmartPanels IsNot Nothing AndAlso Panel.SmartPanels.Count > 0 Then

                        For Each aSmartPanel In Panel.SmartPanels
                            ' Testing Count first keeps Item(0) from failing on an empty panel,
                            ' since AndAlso stops the check early.
                            If aSmartPanel.Controls.Count > 0 AndAlso aSmartPanel.Controls.Item(0).GetType Is GetType(ReportViewerSource) Then

                                SinglePanelViewerSource = DirectCast(aSmartPanel.Controls.Item(0), ReportViewerSource)

                                ' A viewer with an empty server URL never matches. The server's endpoint
                                ' URL is compared as the viewer takes it (without /ReportService2005.asmx,
                                ' in Uri form), and MyServer must not be Nothing.
                                If Not String.IsNullOrEmpty(SinglePanelViewerSource.ServerUrl) AndAlso String.Equals(New System.Uri(Replace(MyServer.Url, "/ReportService2005.asmx", "")).AbsoluteUri, SinglePanelViewerSource.ServerUrl) Then
                                    ' The suffix /ReportService2005.asmx is cut from MyServer.Url
                                    ' before the comparison. String.Equals compares ordinally and
                                    ' is case-sensitive, so a viewer URL that differs only in
                                    ' letter case or in a trailing slash is left alone.
                                    Sheet.ClearPanel(aSmartPanel)
                                    ' Found is set only when ClearPanel left the panel with no
                                    ' controls. The loops go on in either case, so later panels on
                                    ' the same server are cleared as well.
                                    If aSmartPanel.Controls.Count = 0 Then
                                        Found = True
                                    End If
                                End If
                            End If

                        Next
                    End If

                Next
            End If

        Next

        If Found = True Then Exit Sub
    End Sub

    ''' <summary>
    ''' Walks the sheets, groups and panels in the same way and returns True at the first panel
    ''' whose query data source has the same DataSourceID. It returns False when no sheet, group or
    ''' panel matches.
    ''' </summary>
    Public Overrides Function IsDocumentWithThisDataSourceOpened(ByVal MyCheckDataSource As Cydalio.Solutions.DataSource) As Boolean
        Dim Sheet As SheetSource
        Dim Panel As SmartPanelViewer
        Dim aSmartPanel As SmartPanel
        Dim SinglePanelSheetSource As Solutions.DataSource
        Dim QueryInterface As Type


        For Each Sheet In CVReportSheets

            If Sheet.MainPanel.SmartPanelGroups IsNot Nothing AndAlso Sheet.MainPanel.SmartPanelGroups.Count > 0 Then

                For Each Panel In Sheet.MainPanel.SmartPanelGroups
                    If Panel.SmartPanels IsNot Nothing AndAlso Panel.SmartPanels.Count > 0 Then

                        For Each aSmartPanel In Panel.SmartPanels

                            If aSmartPanel.Controls.Count > 0 Then

                                ' GetInterface, looked up by the interface's full name, gives
                                ' Nothing when the control's type does not implement IQuery. That
                                ' makes the later DirectCast sound.
                                QueryInterface = aSmartPanel.Controls.Item(0).GetType.GetInterface(GetType(IQuery).FullName)

                                If QueryInterface IsNot Nothing AndAlso QueryInterface.IsInterface Then

                                    SinglePanelSheetSource = DirectCast(aSmartPanel.Controls.Item(0), IQuery).QueryDataSource

                                    ' QueryDataSource must not be Nothing here, because its
                                    ' DataSourceID is read without a check.
                                    If SinglePanelSheetSource.DataSourceID = MyCheckDataSource.DataSourceID Then
                                        Return True
                                    End If

                                End If
                            End If

                        Next
                    End If

                Next
            End If

        Next

        Return False
    End Function

#Region "CLEARVIEWPRO"

    ''' <summary>
    ''' Looks for a style in three places: the owner form, then the base parent form, then the
    ''' application's open forms. The first form that implements ISolutionClientObjects supplies it.
    ''' </summary>
    Public Overrides ReadOnly Property SolutionPivotStyle() As SolutionPivotStyle
        Get

            Dim ParentForm As Form
            Dim InterfaceToCheck As Type
            Dim ParentInterfaceToCheck As Type
            Dim OpenFormInterfaceToCheck As Type
            Dim OpenFormsCollection As System.Windows.Forms.FormCollection

            ParentForm = Me.OwnerForm

            If ParentForm IsNot Nothing Then
                InterfaceToCheck = ParentForm.GetType.GetInterface(GetType(ISolutionClientObjects).FullName)
                If InterfaceToCheck IsNot Nothing AndAlso InterfaceToCheck.IsInterface Then
                    Return DirectCast(ParentForm, ISolutionClientObjects).SolutionPivotStyle
                End If
            End If

            ParentForm = MyBase.ParentForm

            If ParentForm IsNot Nothing Then
                ParentInterfaceToCheck = ParentForm.GetType.GetInterface(GetType(ISolutionClientObjects).FullName)
                If ParentInterfaceToCheck IsNot Nothing AndAlso ParentInterfaceToCheck.IsInterface Then
                    Return DirectCast(ParentForm, ISolutionClientObjects).SolutionPivotStyle
                End If
            End If

            ' When several open forms implement the interface, the result depends on their order
            ' in the OpenForms collection.
            OpenFormsCollection = Application.OpenForms

            If OpenFormsCollection IsNot Nothing AndAlso OpenFormsCollection.Count > 0 Then
                For Each ParentForm In OpenFormsCollection
                    OpenFormInterfaceToCheck = ParentForm.GetType.GetInterface(GetType(ISolutionClientObjects).FullName)
                    If OpenFormInterfaceToCheck IsNot Nothing AndAlso OpenFormInterfaceToCheck.IsInterface Then
                        Return DirectCast(ParentForm, ISolutionClientObjects).SolutionPivotStyle
                    End If
                Next
            End If

            ' Reached only when no owner, parent or open form implements ISolutionClientObjects.
            Return Nothing
        End Get

    End Property

#End Region


End Class

#Region "CONTEXTMENUS"
#End Region

#Region "PRINT MANAGER CLASS CHANGE"

#End Region
