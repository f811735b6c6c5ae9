Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Conext Menu Events (Custom Measure) "

    Private Sub OnMenuCreateCustomMeasure(ByVal MySender As Object, ByVal e As EventArgs)

        Dim myMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim myParentMember As Cydalio.Connectors.Olap.CalculatedMember

        Dim myToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Dim myHierarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim myCube As Cydalio.Connectors.Olap.Cube
        Dim myAxisIndex As Cydalio.Olap.Data.PivotAxisIndex
        Dim myMDXQuery As String

        '#Region " Initialize return condition "

        If MySender Is Nothing Then Return

        ' Exact type match, so a subclass of ToolStripMenuItem is ignored.
        If Not MySender.GetType Is GetType(System.Windows.Forms.ToolStripMenuItem) Then Return

        myToolStripMenuItem = DirectCast(MySender, System.Windows.Forms.ToolStripMenuItem)

        If myToolStripMenuItem Is Nothing Then Return

        If myToolStripMenuItem.Tag Is Nothing Then Return

        If Not myToolStripMenuItem.Tag.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then Return

        myMember = DirectCast(myToolStripMenuItem.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
        myCube = Me.CurrentCube
        myHierarchy = Cydalio.Win.OLAP.AdomdHelper.GetParentHeirarchy(myCube, myMember)

        If myHierarchy Is Nothing Then Return

        '#End Region

        '#Region " Open dialog form "

        myParentMember = Nothing

        Using myDlgCalculatedMember As New Source.DialogPivotCalculatedMember(Me, myHierarchy, _
            Me.ImageList1, Me.Application, Me)

            ' With no CalculatedMember set, the dialog starts a new measure.
            myDlgCalculatedMember.CalculatedMember = Nothing
            myDlgCalculatedMember.ShowDialog(Me)

            ' The member is read before the Using block disposes the dialog, and only if the user
            ' accepted.
            If myDlgCalculatedMember.Accepted Then
                myParentMember = DirectCast(myDlgCalculatedMember.CalculatedMember, Cydalio.Connectors.Olap.CalculatedMember)
            End If

        End Using

        '#End Region

        If Not myParentMember Is Nothing Then

            myAxisIndex = Me.GetTableAxisIndex(myHierarchy)

            If myAxisIndex = -2 Then Return

            ' Stays empty for axis indexes other than column or row, so the check below skips the
            ' query.
            myMDXQuery = String.Empty

            Select Case myAxisIndex
                Case Cydalio.Olap.Data.PivotAxisIndex.ColumnAxis
                    Me.ParserBuilder.ColumnAxis.AddMember(myParentMember.UniqueName, True)
                    ' The axis query is rebuilt after adding the member so MDXQuery includes it.
                    Me.ParserBuilder.ColumnAxis.CreateAxisQuery(myAxisIndex, False)
                    myMDXQuery = mvarParserBuilder.MDXQuery

                Case Cydalio.Olap.Data.PivotAxisIndex.RowAxis
                    Me.ParserBuilder.RowAxis.AddMember(myParentMember.UniqueName, True)
                    Me.ParserBuilder.RowAxis.CreateAxisQuery(myAxisIndex, False)
                    myMDXQuery = mvarParserBuilder.MDXQuery

            End Select

            If Not String.IsNullOrEmpty(myMDXQuery) Then
                Me.ExecuteQuery(myMDXQuery, False)
            End If

        End If

    End Sub

#End Region

#Region " Menu Click Events (Member Contet Menu) "

    ' function return the rago for % to Parent
    ' ie % of Country and % of Country 1, 2, 3, 4, 10, 100, 1000

    Protected Function GetPercentToParentCaption(ByVal MyCaption As String) As String

        Dim i As Integer
        Dim strResult As String

        strResult = MyCaption

        ' The caption is used as is while no measure has it; otherwise the first free numeric
        ' suffix wins. If "Sales % of Parent" and "Sales % of Parent 1" exist, the result is
        ' "Sales % of Parent 2".
        If Me.DataSourceConnector.Measures.Item("[Measures].[" & strResult & "]") Is Nothing Then
            Return strResult
        End If

        For i = 1 To 100000

            ' try countryParent 1
            If Me.DataSourceConnector.Measures.Item("[Measures].[" & strResult & " " & i.ToString & "]") Is Nothing Then
                Return strResult & " " & i.ToString
            End If

        Next

        ' When all 100000 suffixed captions are taken, the bare caption comes back even though
        ' that measure already exists.
        Return strResult

    End Function

#End Region

#Region " Olap Engine changesDissolve Measures "

    Private Sub OnPercentToParent(ByVal MySender As Object, ByVal e As EventArgs)

        Dim myLevel As Cydalio.Connectors.Olap.Level
        Dim newMember As Cydalio.Connectors.Olap.CalculatedMember
        Dim strNewMeasureCaption As String
        Dim myHierarchy, myParentHierarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim myMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim myToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Dim myAxisIndex As Cydalio.Olap.Data.PivotAxisIndex
        Dim strNewMeasureUnqueName As String
        Dim strDissolveMDX As String
        Dim myCube As Cydalio.Connectors.Olap.Cube
        Dim bolLoadGrid As Boolean

        '#Region " Initialize return condition "

        If MySender Is Nothing Then Return

        If Not MySender.GetType Is GetType(System.Windows.Forms.ToolStripMenuItem) Then Return

        myToolStripMenuItem = DirectCast(MySender, System.Windows.Forms.ToolStripMenuItem)

        If myToolStripMenuItem Is Nothing Then Return

        If myToolStripMenuItem.Tag Is Nothing Then Return

        If Not myToolStripMenuItem.Tag.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then Return

        myMember = DirectCast(myToolStripMenuItem.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
        myCube = Me.CurrentCube
        myParentHierarchy = Cydalio.Win.OLAP.AdomdHelper.GetParentHeirarchy(myCube, myMember)

        If myParentHierarchy Is Nothing Then Return

        '#End Region

        '#Region " Create CalculatedMember Get Measure Name "

        newMember = Nothing
        myCube = Me.CurrentCube
        myHierarchy = Cydalio.Win.OLAP.AdomdHelper.GetParentHeirarchy(myCube, myMember)
        myAxisIndex = Me.GetTableAxisIndex(myHierarchy)

        ' This caption is kept for any axis index other than column or row.
        strNewMeasureCaption = myMember.Caption & " % of Parent"

        Select Case myAxisIndex
            Case Cydalio.Olap.Data.PivotAxisIndex.ColumnAxis
                strNewMeasureCaption = myMember.Caption & " % of Row Parent"

            Case Cydalio.Olap.Data.PivotAxisIndex.RowAxis
                strNewMeasureCaption = myMember.Caption & " % of Column Parent"

        End Select

        strNewMeasureCaption = Me.GetPercentToParentCaption(strNewMeasureCaption)

        If String.IsNullOrEmpty(strNewMeasureCaption) Then Return

        strNewMeasureUnqueName = "[Measures].[" & strNewMeasureCaption & "]"

        ' The level comes from the default member of the selected member's hierarchy, while the
        ' parent link is the selected member itself.
        myLevel = myParentHierarchy.DefaultMember.ParentLevel
        newMember = New Cydalio.Connectors.Olap.CalculatedMember(myLevel)
        newMember.ParentUniqueName = myMember.UniqueName
        newMember.Caption = strNewMeasureCaption
        newMember.UniqueName = strNewMeasureUnqueName
        newMember.FormatString = "PERCENT"
        newMember.MemberType = Cydalio.Connectors.Olap.CalculatedMemberType.PercentToParent

        '#End Region

        If Not newMember Is Nothing Then

            ' The measure is already built here, but when the axis index is -2 it is dropped and
            ' nothing is queried.
            bolLoadGrid = myAxisIndex = -2

            If bolLoadGrid Then Return

            strDissolveMDX = String.Empty

            Select Case myAxisIndex
                Case Cydalio.Olap.Data.PivotAxisIndex.ColumnAxis
                    ' InsertMember places the new measure by the selected member's unique name,
                    ' where the custom measure path uses AddMember.
                    Me.ParserBuilder.ColumnAxis.InsertMember(myMember.UniqueName, newMember.UniqueName, True)
                    Me.ParserBuilder.ColumnAxis.CreateAxisQuery(myAxisIndex, False)
                    strDissolveMDX = mvarParserBuilder.MDXQuery

                Case Cydalio.Olap.Data.PivotAxisIndex.RowAxis
                    Me.ParserBuilder.RowAxis.InsertMember(myMember.UniqueName, newMember.UniqueName, True)
                    Me.ParserBuilder.RowAxis.CreateAxisQuery(myAxisIndex, False)
                    strDissolveMDX = mvarParserBuilder.MDXQuery

            End Select

            ' The grid reloads only when one of the axis cases produced MDX.
            bolLoadGrid = Not String.IsNullOrEmpty(strDissolveMDX)

            If bolLoadGrid Then
                Me.ExecuteQuery(strDissolveMDX, False)
            End If

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Builds a member unique name under MyDimension that is not yet in Members. For "[Product]"
    ''' and "Bikes", with "[Product].[Bikes]" taken, the result is "[Product].[Bikes 1]".
    ''' </summary>
    Protected Function GetMemberUniqueName(ByVal MyDimension As String, ByVal MyCaption As String) As String

        Dim i As Integer
        Dim strResult As String

        strResult = MyDimension & ".[" & MyCaption & "]"

        If Not Me.DataSourceConnector.Members.Contains(strResult) Then
            Return strResult
        End If

        For i = 1 To 100000

            strResult = MyDimension & ".[" & MyCaption & " " & i.ToString & "]"

            If Not Me.DataSourceConnector.Members.Contains(strResult) Then
                Return strResult
            End If

        Next

        ' Unlike GetPercentToParentCaption, this falls back to the last candidate tried, the name
        ' ending in " 100000]", whether or not it is free.
        Return strResult

    End Function

End Class
