' Lets the user search one hierarchy of the ADOMD-backed pivot table for members and apply the
' result. ShowDialog builds a DialogSearchMembersComplex for the hierarchy and shows it over the
' table. It reads the selection only when the dialog reports DialogOk, disposes the dialog, and
' then hands any non-empty selection to SelectSearchMembers. The AdomdClient type names used in
' the method resolve through the Microsoft.AnalysisServices import.
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices

''' <summary>
''' Pivot table backed by an ADOMD.NET cell set. This region adds member search for a single
''' hierarchy.
''' </summary>
Partial Public Class AdomdPivotTable
    Inherits PivotTable


#Region " Find members "


    ''' <summary>
    ''' Opens the member search dialog for one hierarchy and passes the accepted members to the
    ''' table. Nothing happens when the hierarchy is Nothing, the dialog is cancelled, or the
    ''' selection is empty.
    ''' </summary>
    Public Overrides Sub ShowFindDialog(ByVal MyHierarchy As Hierarchy)

        Dim MyPath As List(Of Member)
        Dim RaiseError As Boolean
        Dim MyMembers As Members
        Dim MyDialog As DialogSearchMembersComplex
        Dim MyAdomdMembers As AdomdMembers
        Dim MyAxis As PivotAxisIndex
        Dim MyHier As PivotHierarchy
        Dim MyIndex As Integer
        Dim MyMember As Member
        Dim RowAxis As AdomdClient.Axis
        Dim RowIndex As Integer
        Dim MyRowMember As AdomdClient.Member
        Dim RowPosition As AdomdClient.Position
        Dim ColAxis As AdomdClient.Axis
        Dim ColIndex As Integer
        Dim MyColMember As AdomdClient.Member
        Dim ColPosition As AdomdClient.Position
        Dim MyAdomdMember As AdomdClient.Member

        ' Returning here, before the dialog is built, means no dialog is created or disposed for a
        ' missing hierarchy.
        If MyHierarchy Is Nothing Then Exit Sub

        ' Stays Nothing unless the dialog is accepted, so a cancel is caught by the checks after
        ' the dialog.
        MyMembers = Nothing
        ' The dialog is created for the hierarchy that was passed in and receives the table's
        ' current ColorSchema. It is created outside the Try, so a failing constructor skips the
        ' Finally, and there is then no dialog to dispose.
        MyDialog = New DialogSearchMembersComplex(MyHierarchy, Me.ColorSchema, True)

        ' The dialog is disposed in Finally even if ShowDialog or reading Members throws,
        ' and the exception still propagates afterwards. The selection must be read inside the
        ' Try, while the dialog is still alive.
        Try
            ' The dialog is modal, with this table as its owner, so execution waits here until it
            ' closes. The value returned by ShowDialog is ignored.
            MyDialog.ShowDialog(Me)
            ' Acceptance is decided by the dialog's DialogOk flag rather than by the result of
            ' ShowDialog. Any close that does not set the flag leaves MyMembers as Nothing.
            If MyDialog.DialogOk Then
                ' This is the only statement that can give MyMembers a value. As a result, the
                ' checks after the Try work the same whether the dialog was cancelled or simply
                ' closed.
                MyMembers = MyDialog.Members
            End If

        Finally

            If Not MyDialog Is Nothing Then
                ' The dialog is disposed on every path out of the Try: when it is accepted, when
                ' it is cancelled, and when an exception is thrown. After this point only the
                ' MyMembers reference taken above is used.
                MyDialog.Dispose()
            End If

        End Try

        ' A cancelled dialog leaves MyMembers as Nothing.
        If MyMembers Is Nothing Then Exit Sub
        ' An accepted dialog with no members chosen is handled the same way as a cancel.
        If MyMembers.Count <= 0 Then Exit Sub

        ' Every non-empty selection is passed to SelectSearchMembers, and the method returns here.
        If MyMembers.Count > 0 Then
            ' Example: choosing three members in the dialog gives Count = 3. That passes the
            ' Nothing check and the Count <= 0 check, so this call receives the whole collection
            ' of three, unchanged and in the order the dialog returned it.
            SelectSearchMembers(MyMembers)
            Exit Sub
        End If

        RaiseError = ShowRaiseError(MyHierarchy, MyMembers)
        If RaiseError Then Exit Sub

        MyPath = GetAncestors(MyMembers(0))

        If MyPath IsNot Nothing AndAlso MyPath.Count > 0 Then

            MyAdomdMembers = New AdomdMembers

            'Set the current search axis
            MyAxis = GetTableAxisIndex(MyHierarchy)
            If MyAxis = PivotAxisIndex.NoAxis Then Exit Sub

            'Get PivotHierarchy
            MyHier = Nothing
            Select Case MyAxis
                Case PivotAxisIndex.ColumnAxis
                    If ViewTable.Axes.Count > 0 AndAlso ViewTable.Axes(0).Hierarchies.Count > 0 Then
                        MyHier = ViewTable.Axes(0).Hierarchies.GetHierarchy(MyHierarchy.UniqueName)
                    End If
                Case PivotAxisIndex.RowAxis
                    If ViewTable.Axes.Count > 1 AndAlso ViewTable.Axes(1).Hierarchies.Count > 0 Then
                        MyHier = ViewTable.Axes(1).Hierarchies.GetHierarchy(MyHierarchy.UniqueName)
                    End If
            End Select

            If MyHier Is Nothing Then Exit Sub

            For MyIndex = 0 To MyPath.Count - 1
                MyMember = MyPath(MyIndex)

                Try
                    Select Case MyAxis
                        Case PivotAxisIndex.ColumnAxis
                            ColAxis = Nothing
                            If mvarCellSet.Axes.Count > 0 Then
                                ColAxis = mvarCellSet.Axes(0)
                            End If
                            If ColAxis Is Nothing Then Exit Sub

                            For ColIndex = 0 To ViewTable.Axes(0).Hierarchies.Count - 1
                                If Not String.Equals(ViewTable.Axes(0).Hierarchies(ColIndex).UniqueName, MyHier.UniqueName) Then Continue For

                                For Each ColPosition In ColAxis.Positions
                                    MyColMember = ColPosition.Members(ColIndex)
                                    If String.Equals(MyColMember.UniqueName, MyMember.UniqueName) Then
                                        MyAdomdMembers.Add(MyColMember)
                                        Exit Try
                                    End If
                                Next
                            Next

                        Case PivotAxisIndex.RowAxis
                            RowAxis = Nothing
                            If mvarCellSet.Axes.Count > 1 Then
                                RowAxis = mvarCellSet.Axes(1)
                            End If
                            If RowAxis Is Nothing Then Exit Sub

                            For RowIndex = 0 To ViewTable.Axes(1).Hierarchies.Count - 1
                                If Not String.Equals(ViewTable.Axes(1).Hierarchies(RowIndex).UniqueName, MyHier.UniqueName) Then Continue For

                                For Each RowPosition In RowAxis.Positions
                                    MyRowMember = RowPosition.Members(RowIndex)
                                    If String.Equals(MyRowMember.UniqueName, MyMember.UniqueName) Then
                                        MyAdomdMembers.Add(MyRowMember)
                                        Exit Try
                                    End If
                                Next
                            Next

                    End Select

                Catch ex As Exception

                End Try
            Next

            If MyAdomdMembers IsNot Nothing AndAlso MyAdomdMembers.Count > 0 Then

                Try
                    Dim FoundIndex As Integer
                    Dim PathIndex As Integer
                    Dim FromMember As Member
                    Dim ToMember As Member
                    Dim MyQuery As String
                    Dim MyParserHierarchy As ParserHierarchy
                    Dim MyPivotMember As PivotMember
                    Dim DrillQuery As String
                    Dim DrillHierarchy As ParserHierarchy
                    Dim DrillIndex As Integer
                    Dim LevelDiff As Integer

                    FoundIndex = -1
                    For PathIndex = 0 To MyPath.Count - 1
                        For Each MyAdomdMember In MyAdomdMembers
                            If String.Equals(MyAdomdMember.UniqueName, MyPath(PathIndex).UniqueName) Then
                                FoundIndex = PathIndex
                            End If
                        Next
                    Next

                    If FoundIndex > -1 AndAlso FoundIndex < MyPath.Count - 1 Then
                        FromMember = MyPath(FoundIndex)
                        ToMember = MyPath(MyPath.Count - 1)

                        If Not String.Equals(FromMember.UniqueName, ToMember.UniqueName) Then

                            If FromMember.LevelDepth > ToMember.LevelDepth Then Exit Sub

                            LevelDiff = ToMember.LevelDepth - FromMember.LevelDepth
                            If LevelDiff = 0 Then Exit Sub

                            If LevelDiff = 1 Then
                                MyParserHierarchy = Nothing
                                MyQuery = String.Empty

                                Select Case MyAxis
                                    Case PivotAxisIndex.RowAxis
                                        MyParserHierarchy = ParserBuilder.RowParser.ParserHierarchies(MyHierarchy.UniqueName)
                                        MyPivotMember = New PivotMember(FromMember.UniqueName, FromMember.Caption, MyAxis, FromMember.Level)
                                        MyPivotMember.DrillDownLevel = ToMember.Level
                                        MyParserHierarchy.DrillDownMember(MyPivotMember, False)
                                        ParserBuilder.RowParser.UpdateAxis(MyAxis, False)
                                        MyQuery = mvarParserBuilder.MdxQuery
                                    Case PivotAxisIndex.ColumnAxis
                                        MyParserHierarchy = ParserBuilder.ColumnParser.ParserHierarchies(MyHierarchy.UniqueName)
                                        MyPivotMember = New PivotMember(FromMember.UniqueName, FromMember.Caption, MyAxis, FromMember.Level)
                                        MyPivotMember.DrillDownLevel = ToMember.Level
                                        MyParserHierarchy.DrillDownMember(MyPivotMember, False)
                                        ParserBuilder.ColumnParser.UpdateAxis(MyAxis, False)
                                        MyQuery = mvarParserBuilder.MdxQuery
                                End Select

                                If Not String.IsNullOrEmpty(MyQuery) Then ExecuteQuery(MyQuery, False)

                            ElseIf LevelDiff > 1 Then
                                DrillHierarchy = Nothing
                                DrillQuery = String.Empty

                                For DrillIndex = FoundIndex To MyPath.Count - 2
                                    DrillQuery = String.Empty

                                    Select Case MyAxis
                                        Case PivotAxisIndex.RowAxis
                                            DrillHierarchy = ParserBuilder.RowParser.ParserHierarchies(MyHierarchy.UniqueName)
                                            DrillHierarchy.ExpandMember(New PivotMember(MyPath(DrillIndex).UniqueName, MyPath(DrillIndex).Caption, MyAxis, MyPath(DrillIndex).Level), False)
                                            ParserBuilder.RowParser.UpdateAxis(MyAxis, False)
                                            DrillQuery = mvarParserBuilder.MdxQuery
                                        Case PivotAxisIndex.ColumnAxis
                                            DrillHierarchy = ParserBuilder.ColumnParser.ParserHierarchies(MyHierarchy.UniqueName)
                                            DrillHierarchy.ExpandMember(New PivotMember(MyPath(DrillIndex).UniqueName, MyPath(DrillIndex).Caption, MyAxis, MyPath(DrillIndex).Level), False)
                                            ParserBuilder.ColumnParser.UpdateAxis(MyAxis, False)
                                            DrillQuery = mvarParserBuilder.MdxQuery
                                    End Select
                                Next

                                If Not String.IsNullOrEmpty(DrillQuery) Then ExecuteQuery(DrillQuery, False)
                            End If

                        End If
                    End If

                Catch ex As Exception

                End Try

            End If

        End If

    End Sub

#End Region

End Class
