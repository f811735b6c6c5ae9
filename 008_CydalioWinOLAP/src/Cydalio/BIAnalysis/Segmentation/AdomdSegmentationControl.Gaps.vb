Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Microsoft.AnalysisServices.AdomdClient

Namespace Global.Cydalio.BIAnalysis.Segmentation
    ' Members of AdomdSegmentationControl whose first-commit bodies rest on another segmentation
    ' model (a sample case, SADataItems, nodes with filters and descendants, Segmentation.Cells,
    ' Results and Segments, a history of OLAP queries): written plainly over the model
    ' SegmentationControl, SAData and 002's Segmentation hold. The other bodies sit line for line
    ' in the Left out pieces (.2, .4, .5, .7, .9, .vb, .3.Other, .6.Other, .8.Other,
    ' SegmentationControl.Adomd).
    Partial Public Class AdomdSegmentationControl
        Inherits SegmentationControl

        ' The control declares no designer components of its own.
        Private Sub InitializeComponent()
            Me.SuspendLayout()
            Me.ResumeLayout(False)
        End Sub

#Region " Query "

        ''' <summary>Runs the segmentation data's query (its members by its measure) over the cube.</summary>
        Public Overloads Overrides Sub ExecuteQuery(ByVal MySAData As SAData)
            If MySAData Is Nothing OrElse mvarDataSource Is Nothing Then Exit Sub
            mvarSAData = MySAData
            Me.ExecuteMdx(MySAData.MDXCommand(mvarDataSource.Cube))
        End Sub

        Public Overloads Overrides Sub ExecuteQuery()
            Me.ExecuteQuery(Me.SAData)
        End Sub

        ''' <summary>Runs the segmentation data the history move has set.</summary>
        Public NotOverridable Overrides Sub ExecuteHistory()
            Me.ExecuteQuery(Me.SAData)
        End Sub

        Public Overrides Sub RefreshQuery()
            Me.ExecuteQuery(Me.SAData)
        End Sub

        ''' <summary>A new node count: the query runs again.</summary>
        Public Overrides Sub MaxNodesChanged()
            Me.RefreshQuery()
        End Sub

        ''' <summary>
        ''' Runs the node's member broken down to the given level (its descendants there), by the
        ''' segmentation data's measure.
        ''' </summary>
        Protected Overrides Sub ExecuteSelectedNode(ByRef MySANode As SegmentationNode, Optional ByVal MyDrilldownLevelName As String = "")
            Dim MyMember As SAMember = TryCast(MySANode.Tag, SAMember)
            Dim MyMeasure As Cydalio.Connectors.Olap.Measure = Me.SAData.MeasureData.Select(Function(D) TryCast(D.ServerObject, Cydalio.Connectors.Olap.Measure)).FirstOrDefault(Function(M) M IsNot Nothing)
            If MyMember Is Nothing OrElse MyMeasure Is Nothing Then Exit Sub
            mvarSelectedNode = MySANode
            Dim MyMdx As String = "SELECT NON EMPTY (DESCENDANTS(" & MyMember.UniqueName & If(String.IsNullOrEmpty(MyDrilldownLevelName), "", ", " & MyDrilldownLevelName) & ") * {" & MyMeasure.UniqueName & "}) ON COLUMNS FROM [" & mvarDataSource.Cube.Name & "]"
            Me.ExecuteMdx(MyMdx)
        End Sub

        Private Sub ExecuteMdx(ByVal MyMdx As String)
            If String.IsNullOrEmpty(MyMdx) Then Exit Sub
            If mvarAdomdMDXResult IsNot Nothing Then mvarAdomdMDXResult.Dispose()
            mvarAdomdMDXResult = New AdomdMDXResult(mvarDataSource.Cube)
            mvarAdomdMDXResult.MdxCommand = MyMdx
            ' In the background, as the rank trend table runs its query, so that the result reaches
            ' the form once the control is on its panel.
            mvarAdomdMDXResult.ExecuteInNewThread = True
            mvarIsBusy = True
            mvarAdomdMDXResult.ExecuteQuery()
        End Sub

        Public Overrides ReadOnly Property IsExecuting() As Boolean
            Get
                Return mvarAdomdMDXResult IsNot Nothing AndAlso mvarAdomdMDXResult.IsBusy
            End Get
        End Property

        Private Sub OnAdomdMDXResult_ExecuteComplete(ByRef MyCPAsynQuery As IMDXResult) Handles mvarAdomdMDXResult.ExecuteComplete
            mvarIsBusy = False
            If MyCPAsynQuery Is Nothing OrElse MyCPAsynQuery.IsCancelled Then Exit Sub
            mvarCellSet = TryCast(MyCPAsynQuery.Result, CellSet)
            mvarIsDisplayAvailable = mvarCellSet IsNot Nothing
            If mvarIsDisplayAvailable Then
                Me.OnPropertyChanged(Me, SegmentationEvents.ExecutionCompleted, Nothing)
            Else
                Me.OnPropertyChanged(Me, SegmentationEvents.ExecutionError, MyCPAsynQuery.LastError)
            End If
        End Sub

        Private Sub OnAdomdMDXResult_ExecuteError(ByRef MyCPAsynQuery As IMDXResult) Handles mvarAdomdMDXResult.ExecuteError
            mvarIsBusy = False
            Me.OnPropertyChanged(Me, SegmentationEvents.ExecutionError, MyCPAsynQuery.LastError)
        End Sub

        Public Overrides ReadOnly Property OlapInfo() As String
            Get
                If mvarDataSource Is Nothing OrElse mvarDataSource.Cube Is Nothing Then Return String.Empty
                Return "<table><tr><td><b><parm>" & mvarDataSource.Cube.Caption & "</parm></b></td></tr></table>"
            End Get
        End Property

        Public Overrides Function GetSnapShot() As SASnapshot
            Return Me.SAData.SASnapshot
        End Function

#End Region

#Region " Segmentation "

        Public Overrides ReadOnly Property PivotMeasure() As PivotMeasure
            Get
                If Me.SAData Is Nothing OrElse Me.SAData.SAMeasure Is Nothing Then Return Nothing
                Return Me.SAData.SAMeasure.PivotMeasure
            End Get
        End Property

        Public Overrides ReadOnly Property PivotMeasures() As PivotMeasures
            Get
                Dim MyPivotMeasures As New PivotMeasures()
                If Me.PivotMeasure IsNot Nothing Then MyPivotMeasures.Add(Me.PivotMeasure)
                Return MyPivotMeasures
            End Get
        End Property

        ''' <summary>
        ''' The members of the last result become the segmentation's cells, greatest value first,
        ''' which its summary sorts into default, expected and found segments.
        ''' </summary>
        Public Overrides Sub RunSegmentation(ByRef MySegmentation As Cydalio.Olap.Data.Segmentation)
            If MySegmentation Is Nothing OrElse mvarCellSet Is Nothing OrElse mvarCellSet.Axes.Count = 0 Then Exit Sub
            Me.OnPropertyChanged(Me, SegmentationEvents.Segmentation_Running, MySegmentation)
            MySegmentation.SegmentationCells.Clear()
            Dim MyPositions As PositionCollection = mvarCellSet.Axes(0).Positions
            For MyIndex As Integer = 0 To MyPositions.Count - 1
                Dim MyValue As Object = mvarCellSet.Cells(MyIndex).Value
                If MyValue Is Nothing OrElse Not IsNumeric(MyValue) Then Continue For
                Dim MyCell As New Global.Cydalio.Win.OLAP.AdomdSegmentationCell(MySegmentation, 0, MyIndex)
                MyCell.Value = CDbl(MyValue)
                MyCell.Caption = MyPositions(MyIndex).Members(0).Caption
                MyCell.Tag = MyPositions(MyIndex).Members(0)
                MySegmentation.SegmentationCells.Add(MyCell)
            Next
            Me.ResetSegmentation(MySegmentation)
            Me.OnPropertyChanged(Me, SegmentationEvents.Segmentation_Completed, MySegmentation)
        End Sub

        ''' <summary>Sorts the segmentation's cells again and sets their segments anew; the panel draws them again.</summary>
        Public Overrides Sub ResetSegmentation(ByRef MySegmentation As Cydalio.Olap.Data.Segmentation)
            If MySegmentation Is Nothing Then Exit Sub
            MySegmentation.PrepareSegments()
            Me.SAContainerControl.Invalidate()
        End Sub

        Public Overrides Sub RemoveSegmentation(ByRef MySegmentation As Cydalio.Olap.Data.Segmentation)
            If MySegmentation Is Nothing Then Exit Sub
            Me.OnPropertyChanged(Me, SegmentationEvents.Segmentation_Removing, MySegmentation)
            MySegmentation.SegmentationCells.Clear()
            Me.SAContainerControl.Invalidate()
            Me.OnPropertyChanged(Me, SegmentationEvents.Segmentation_Removed, MySegmentation)
        End Sub

#End Region

#Region " Graphs "

        ''' <summary>Reads the graph queries a saved segmentation holds (caption, unique name, panel, type).</summary>
        Protected Overrides Sub ParsePivotGraphs(ByVal MyPivotQuery As SegmentationQuery)
            Me.PivotGraphQueries.Clear()
            Dim MyNode As Xml.XmlNode = MyPivotQuery.PivotGraphsNode
            If MyNode Is Nothing Then Exit Sub
            For Each MyGraphNode As Xml.XmlNode In MyNode.ChildNodes
                If Not MyGraphNode.Name.Equals(GetType(Cydalio.Win.OLAP.PivotGraph).Name) Then Continue For
                Dim MyQuery As New PivotGraphQuery()
                MyQuery.Caption = If(MyGraphNode.Item("Caption")?.InnerText, String.Empty)
                MyQuery.UniqueName = If(MyGraphNode.Item("UniqueName")?.InnerText, String.Empty)
                MyQuery.PanelID = If(MyGraphNode.Item("PanelID")?.InnerText, String.Empty)
                Dim MyType As CurrentMemberGraphType
                If [Enum].TryParse(If(MyGraphNode.Item("Type")?.InnerText, String.Empty), True, MyType) Then MyQuery.Type = MyType
                If String.IsNullOrEmpty(MyQuery.PanelID) Then Continue For
                Me.PivotGraphQueries.Add(MyQuery)
            Next
        End Sub

        Protected Overrides Sub AddPivotGraphQueries()
            For Each MyQuery As PivotGraphQuery In Me.PivotGraphQueries
                Me.OnPropertyChanged(Me, SegmentationEvents.AddCurrentMemberGraph, MyQuery)
            Next
        End Sub

        ''' <summary>A new graph of the control's segmentation, of the query's type, kept with its graphs.</summary>
        Public Overrides Function GetPivotGraph(ByVal MyPivotGraphSetting As Cydalio.Common.Graph.PivotGraphSetting, ByVal MyQuery As PivotGraphQuery) As Cydalio.Win.OLAP.PivotGraph
            If MyQuery Is Nothing Then Return Nothing
            Dim MyGraph As New Cydalio.Win.OLAP.CurrentMemberGraph(Me, MyQuery.Type)
            MyGraph.PivotGraphSetting = MyPivotGraphSetting
            MyGraph.Caption = MyQuery.Caption
            Me.PivotGraphs.Add(MyGraph)
            Return MyGraph
        End Function

        ''' <summary>Writes the control's segmentation (SaveSegmentationData) and its graph queries into a segmentation query, as LoadSegmentationQuery and ParsePivotGraphs read them.</summary>
        Public Overrides Sub SaveQuery(ByVal MySource As Object, Optional ByVal MyIncludeAll As Boolean = True)
            Dim MyQuery As SegmentationQuery = TryCast(MySource, SegmentationQuery)
            If MyQuery Is Nothing Then Exit Sub
            Me.SaveSegmentationData(MyQuery)
            If MyQuery.PivotGraphsNode Is Nothing Then Exit Sub
            Dim MyNode As Xml.XmlNode = MyQuery.PivotGraphsNode
            For Each MyGraphQuery As PivotGraphQuery In Me.PivotGraphQueries
                Dim MyGraphNode As Xml.XmlNode = MyNode.AppendChild(MyNode.OwnerDocument.CreateElement(GetType(Cydalio.Win.OLAP.PivotGraph).Name))
                MyGraphNode.AppendChild(MyNode.OwnerDocument.CreateElement("Caption")).InnerText = MyGraphQuery.Caption
                MyGraphNode.AppendChild(MyNode.OwnerDocument.CreateElement("UniqueName")).InnerText = MyGraphQuery.UniqueName
                MyGraphNode.AppendChild(MyNode.OwnerDocument.CreateElement("PanelID")).InnerText = MyGraphQuery.PanelID
                MyGraphNode.AppendChild(MyNode.OwnerDocument.CreateElement("Type")).InnerText = MyGraphQuery.Type.ToString()
            Next
        End Sub

#End Region

    End Class
End Namespace
