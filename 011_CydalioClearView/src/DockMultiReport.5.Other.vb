' Left out (README): written for another document model (SheetController, ResultsPanel, GetNext, SaveMultiReport, PanelGrouper...: names no part holds); the plain version of the member is in DockMultiReport.Gaps.vb. Moved line for line from DockMultiReport.5.vb.

Imports Cydalio.Solutions

Partial Public Class DockMultiReport

    ''' <summary>
    ''' Converts each live sheet source into a ReportSheetType with its name, key, direction, groups
    ''' and panels. It then either updates the cached solution file or adds the layout to MySource.
    ''' Finally it drills each live panel to the sliced members stored in the resulting file.
    ''' MySource is ByRef and is replaced by the new source when a different file was saved.
    ''' </summary>
    Public Overrides Sub Save(ByRef MySource As Solutions.SolutionFile)

        Dim isSameSource As Boolean = False

        Dim mySheets As Solutions.ReportSheetTypes

        Dim myPanelIm As Win.Controls.SmartPanel
        Dim myPanelType As Solutions.ReportPanelType
        Dim myQueryType As System.Type
        Dim myNewSource As Solutions.SolutionFile
        Dim mySmartPanel As Win.Controls.SmartPanel
        Dim mySmartQueryType As System.Type

        If mvarSolutionFile IsNot Nothing Then
            ' The names are compared exactly (ordinal, case-sensitive). With no cached file the
            ' result stays False, so the report is added to MySource as new.
            isSameSource = String.Equals(mvarSolutionFile.Header.FileName, MySource.Header.FileName)
        End If

        ' With no report sheets nothing is written, and neither mvarSolutionFile nor MySource
        ' changes.
        If Me.CVReportSheets.Count > 0 Then

            mySheets = New Solutions.ReportSheetTypes

            For Each mySheetSource As SheetSource In Me.CVReportSheets

                ''Now this can contain parts of kind smartpanels
                Dim mySheet As New Solutions.ReportSheetType(mySheetSource.Text, Me.ReportType)
                ' The constructor received Text, but the saved sheet name is SheetName.
                mySheet.Text = mySheetSource.SheetName
                ' SheetKey as a string becomes SheetCode, which the drill-back step later uses to
                ' match saved sheets to live ones.
                mySheet.SheetCode = mySheetSource.SheetKey.ToString

                ''Assign direction
                Select Case mySheetSource.Grouper.PanelDirection
                    ' Only Left and Right are mapped; any other direction leaves the
                    ' ReportSheetType default.
                    Case Win.Controls.SmartPanelGrouper.PanelDirectionEnum.Left : mySheet.SheetPanelDirection = Solutions.PanelDirection.Left
                    Case Win.Controls.SmartPanelGrouper.PanelDirectionEnum.Right : mySheet.SheetPanelDirection = Solutions.PanelDirection.Right
                End Select

                If mySheetSource.Grouper.SmartPanelTabPages IsNot Nothing AndAlso mySheetSource.Grouper.SmartPanelTabPages.Count > 0 Then

                    For Each myPanel As Win.Controls.SmartPanelViewer In mySheetSource.Grouper.SmartPanelTabPages

                        ' Viewers without panels produce no group, so a sheet can have fewer
                        ' groups than tab pages, or none at all.
                        If myPanel.TabPagesPanels IsNot Nothing AndAlso myPanel.TabPagesPanels.Count > 0 Then

                            Dim myReportGroupType As New Solutions.ReportGroupType(myPanel.Text)
                            myReportGroupType.GroupStyle = myPanel.PanelStyle.ToString

                            For Each myPanelIm In myPanel.TabPagesPanels

                                ' Every panel is stored as a Pivot type with Normal usage. Its
                                ' sliced members come from the first item of its drill-down path.
                                myPanelType = New Solutions.ReportPanelType(Solutions.QueryTypeEnum.Pivot, Nothing, myPanelIm.Text, Solutions.QueryUsageMode.Normal)
                                ''Now drill IM
                                myPanelType.SlicedMembers = myPanelIm.GetQueryDrillDownPath.Item(0).SlicedMembers

                                ' PanelKey is the key the drill-back step matches against GetKey.
                                myPanelType.PanelKey = myPanelIm.GetKey
                                myPanelType.PanelHeight = myPanelIm.Height
                                myPanelType.PanelStyle = myPanelIm.PanelStyle.ToString

                                If myPanelIm.Queries.Count > 0 Then
                                    ' Only the first query of a panel is read, and its name, text
                                    ' and connection are copied only when it implements IQuery.
                                    myQueryType = myPanelIm.Queries(0).GetType.GetInterface(GetType(Solutions.IQuery).Name)
                                    If myQueryType IsNot Nothing AndAlso myQueryType.IsInterface Then
                                        myPanelType.QueryName = CType(myPanelIm.Queries(0), Solutions.IQuery).QueryName
                                        myPanelType.QueryText = CType(myPanelIm.Queries(0), Solutions.IQuery).QueryText
                                        myPanelType.ConnectionName = CType(myPanelIm.Queries(0), Solutions.IQuery).ConnectionName
                                    End If
                                End If

                                If String.IsNullOrEmpty(myPanelIm.Text) Then
                                    ' The write-back gives an unnamed live panel the text it was
                                    ' saved under.
                                    myPanelIm.Text = myPanelType.Text
                                End If

                                myReportGroupType.ReportPanelTypes.Add(myPanelType)

                            Next

                            mySheet.ReportGroupTypes.Add(myReportGroupType)

                            ' An unnamed viewer takes the group's ID as its text. The drill-back
                            ' step skips viewers with empty text, so without this an unnamed
                            ' viewer could not be matched.
                            If String.IsNullOrEmpty(myPanel.Text) Then myPanel.Text = myReportGroupType.ID

                        End If

                    Next
                End If
                ' Sheets are added even when they have no groups.
                mySheets.Add(mySheet)

            Next

            If mySheets.Count > 0 Then

                myNewSource = Nothing

                If isSameSource Then
                    ' When saving to the same file, the cached solution file is updated in place
                    ' and reused as the result.
                    mvarSolutionFile.UpdateDockMultiReport(mySheets, Me.GetReportDrillDownPath, Me.IsFloat, Me.IsHidden)
                    myNewSource = mvarSolutionFile
                Else
                    myNewSource = MySource.AddDockMultiReport(mySheets, Me.GetReportDrillDownPath, Me.IsFloat, Me.IsHidden)
                End If

                ' The drill-back walks saved sheets to live sheets by SheetCode, groups to viewers
                ' by text, and panels to smart panels by key.
                If myNewSource IsNot Nothing AndAlso myNewSource.ReportSheets.Count > 0 Then

                    For Each myReportSheet As Solutions.ReportSheet In myNewSource.ReportSheets

                        If myReportSheet.Groups.Count > 0 Then

                            For Each mySheetItem As SheetSource In Me.CVReportSheets

                                If String.Equals(myReportSheet.SheetCode, mySheetItem.SheetKey.ToString) Then

                                    For Each myReportGroup As Solutions.ReportGroup In myReportSheet.Groups

                                        For Each myViewer As Win.Controls.SmartPanelViewer In mySheetItem.Grouper.SmartPanelTabPages

                                            ' Only the first viewer whose text equals the group
                                            ' name is used; Exit For skips any later viewer with
                                            ' the same text.
                                            If Not String.IsNullOrEmpty(myViewer.Text) AndAlso String.Equals(myReportGroup.GroupName, myViewer.Text) Then

                                                For Each myReportPanel As Solutions.ReportPanel In myReportGroup.ReportPanels

                                                    For Each mySmartPanel In myViewer.TabPagesPanels

                                                        If Not String.IsNullOrEmpty(mySmartPanel.GetKey) AndAlso String.Equals(myReportPanel.PanelKey, mySmartPanel.GetKey) Then

                                                            If mySmartPanel.Queries.Count > 0 AndAlso myReportPanel.SlicedMembers IsNot Nothing Then

                                                                mySmartQueryType = mySmartPanel.Queries(0).GetType.GetInterface(GetType(Solutions.IQuery).Name)

                                                                If mySmartQueryType IsNot Nothing AndAlso mySmartQueryType.IsInterface Then
                                                                    ' The panel's first query is drilled to the saved
                                                                    ' sliced members, but only when the saved panel has
                                                                    ' sliced members and the query implements IQuery.
                                                                    CType(mySmartPanel.Queries(0), Solutions.IQuery).DrillTo(myReportPanel.SlicedMembers.ToDrillDownItem, True)
                                                                End If

                                                            End If

                                                        End If

                                                    Next

                                                Next

                                                Exit For

                                            End If

                                        Next

                                    Next

                                End If

                            Next

                        End If

                    Next

                    If Not isSameSource Then
                        ' Only a save to another file replaces the cached file and hands the new
                        ' source back through the ByRef argument.
                        mvarSolutionFile = myNewSource
                        MySource = myNewSource
                    End If

                End If

            End If

        End If

    End Sub

End Class
