#Region "   Imports   "

Imports Cydalio.Solutions
Imports System.Text
Imports C1.Win.C1Chart
Imports Cydalio.Win.Controls
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Connectors.Olap
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common.Analysis
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Reflection
Imports Cydalio.OlapServer.Adomd

#End Region

''' <summary>
''' This chart shows one member of a rank/trend table, or the segments or Pareto data of a
''' segmentation control. It titles its SmartPanel host.
''' </summary>
Partial Public Class CurrentMemberGraph
    Inherits PivotGraph


#Region "   Pivot Graph Implementation Methods   "

    ''' <summary>
    ''' This returns a new CurrentMemberGraph of the given type. It hides the base factory
    ''' rather than overriding it.
    ''' </summary>
    Public Shared Shadows Function CreateInstance(ByVal MyOwner As Object, ByVal MyType As CurrentMemberGraphType) As PivotGraph

        Return New CurrentMemberGraph(MyOwner, MyType)

    End Function

    ''' <summary>
    ''' This builds the saved settings as one &lt;PivotGraph&gt; element: caption, unique name,
    ''' panel ID and type, followed by the activation XML when present.
    ''' </summary>
    Public Overrides Function BuildString() As String

        ' String values
        Dim strReturn As String
        Dim strEvery As StringBuilder
        Dim blnHasGraphActivation As Boolean

        ' Create string builder
        strEvery = New StringBuilder(String.Empty)

        AppendText(strEvery, "<PivotGraph>")

        ' Values are inserted verbatim into CDATA sections, so a caption, name or panel ID
        ' containing "]]>" would break the XML.
        AppendText(strEvery, Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", Me.Caption))

        AppendText(strEvery, Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", Me.UniqueName))

        AppendText(strEvery, Replace("<PanelID><![CDATA[XXX]]></PanelID>", "XXX", Me.PanelID))

        AppendText(strEvery, Replace("<Type><![CDATA[XXX]]></Type>", "XXX", Me.Type.ToString))

        ' Check if graph settings exist
        blnHasGraphActivation = Not Me.GraphActivation Is Nothing

        If blnHasGraphActivation Then
            ' The activation is refreshed before its XML is read, so the saved XML matches the
            ' current chart. It is written only when activation settings exist.
            Me.UpdateGraphActivation()
            AppendText(strEvery, Me.GraphActivation.XML)
        End If

        ' Close Object
        AppendText(strEvery, "</PivotGraph>")

        ' Return value
        strReturn = strEvery.ToString
        Return strReturn

    End Function

    Public Overrides Sub ExecuteQuery()

        Dim MyCurrentMember As IRSMember
        Dim MyMemebr As IRSMember
        Dim MySmartPanel As SmartPanel
        Dim strData As String
        Dim blnIsSmartPanel As Boolean

#Region "   Data Extraction Section   "

        '-----------------------------------------------------------------------
        ' This section extracts the data series from the owner control itself.
        '-----------------------------------------------------------------------

#Region "   Retrieve Current Member   "

        ' Check if owner set
        If mvarOwner Is Nothing Then Exit Sub

        ' Reset Current Member
        MyCurrentMember = Nothing

        ' Any exception from the data extraction below is swallowed, so a failed chart setup
        ' still reaches the caption step. The Exit Sub checks inside this block return early
        ' and skip the caption too.
        Try

            ' Check the owner type
            If mvarOwner.GetType.BaseType Is GetType(PivotTable) Then

                ' Nothing to extract for pivot tables

            ElseIf mvarOwner.GetType.BaseType Is GetType(SegmentationControl) Then

                ' Convert pointer
                Dim MySegmentationControl As SegmentationControl
                Dim MySegmentation As Cydalio.Olap.Data.Segmentation
                Dim blnHasSegments As Boolean = False

                MySegmentationControl = DirectCast(mvarOwner, SegmentationControl)
                MySegmentation = MySegmentationControl.SegmentationAnalysis.Segmentation

                ' Check if summary and segments exist
                blnHasSegments = Not MySegmentation.Summary Is Nothing
                ' AndAlso means Segments is only read when a summary exists.
                blnHasSegments = blnHasSegments AndAlso MySegmentation.Segments.Count > 0

                If blnHasSegments Then

                    ' Only the Pareto and Segment types produce a chart for a segmentation
                    ' owner. Any other type leaves the chart unset.
                    Select Case Me.Type

                        Case CurrentMemberGraphType.Pareto

                            ' The Pareto chart uses the last level of the control. If there
                            ' are no levels, index -1 throws and the outer Catch absorbs it.
                            Call InitialiseSegmentationPareto(DirectCast(MySegmentationControl.Levels(MySegmentationControl.Levels.Count - 1), SegmentationLevel), MySegmentation.Summary)

                        Case CurrentMemberGraphType.Segment

                            Call InitialiseSegmentationSegments(MySegmentation)

                    End Select

                End If

            ElseIf mvarOwner.GetType.BaseType Is GetType(RankTrendTable) Then

                ' Convert pointer
                Dim MyControl As RankTrendTable
                MyControl = DirectCast(mvarOwner, RankTrendTable)

                ' Check if data, measure and members set
                If MyControl.RankTrendData Is Nothing Then Exit Sub
                If MyControl.RankTrendData.Measure Is Nothing Then Exit Sub

                If MyControl.RankTrendData.RankTrendMembers Is Nothing Then Exit Sub

                ' Extract Current Member
                Dim MyEnumerator As System.Collections.Generic.List(Of Cydalio.BIAnalysis.RankStability.IRSMember).Enumerator
                MyEnumerator = MyControl.RankTrendData.RankTrendMembers.GetEnumerator
                Try
                    ' The loop never stops early, so if several members are flagged as
                    ' current, the last one wins.
                    While MyEnumerator.MoveNext
                        MyMemebr = MyEnumerator.Current
                        If MyMemebr.IsCurrentMember Then
                            MyCurrentMember = MyMemebr
                        End If
                    End While
                Finally
                    ' The enumerator is disposed in Finally so it is released even if reading
                    ' a member throws.
                    MyEnumerator.Dispose()
                End Try

                ' Check if null, then select first member in list
                If MyCurrentMember Is Nothing Then

                    ' This falls back to the first member when none is flagged. An empty list
                    ' throws here. The outer Catch absorbs it, so no chart is initialised and
                    ' the caption shows no member.
                    MyCurrentMember = MyControl.RankTrendData.RankTrendMembers(0)

                End If

                ' Check if current member found
                If Not MyCurrentMember Is Nothing Then

                    ' Do different stuff depending on the type of current member graph needed
                    Select Case Me.Type

                        Case CurrentMemberGraphType.Rank

                            Call InitialiseRankData(MyCurrentMember, MyControl.RankTrendData.Measure)

                        Case CurrentMemberGraphType.Trend

                            Call InitialiseTrendData(MyCurrentMember, MyControl.RankTrendData.Measure)

                        Case CurrentMemberGraphType.TrendRank

                            Call InitialiseTrendRank(MyCurrentMember, MyControl.RankTrendData.Measure)

                        Case CurrentMemberGraphType.RankTrend

                            Call InitialiseRankTrend(MyCurrentMember, MyControl.RankTrendData.Measure)

                        Case CurrentMemberGraphType.ActualValues

                            Call InitialiseActualValues(MyCurrentMember, MyControl.RankTrendData.Measure)

                        Case CurrentMemberGraphType.TrendValues

                            Call InitialiseTrendValues(MyCurrentMember, MyControl.RankTrendData.Measure)

                    End Select

                End If

            End If

        Catch ex As Exception

        End Try

#End Region

#End Region


#Region "   Chart Setup Section   "

        '------------------------------------------------------------------
        '  This section sets the caption of the hosting smart panel
        '------------------------------------------------------------------


#Region "   Set Caption   "

        ' Check if hosted in a smart panel
        blnIsSmartPanel = Not Me.Parent Is Nothing AndAlso Me.Parent.GetType Is GetType(SmartPanel)

        ' This requires the parent to be exactly SmartPanel. A subclass of SmartPanel gets no
        ' caption.
        If blnIsSmartPanel Then

            MySmartPanel = DirectCast(Me.Parent, SmartPanel)
            strData = String.Empty

            Try

                Select Case Me.Type

                    Case CurrentMemberGraphType.Rank

                        strData = strData & "Actual (Rank)"

                    Case CurrentMemberGraphType.Trend

                        strData = strData & "Actual and Trend (Data)"

                    Case CurrentMemberGraphType.TrendRank

                        strData = strData & "Actual and Trend (Rank)"

                    Case CurrentMemberGraphType.Segment

                        strData = strData & "Segments"

                    Case CurrentMemberGraphType.Pareto

                        strData = strData & "Pareto"

                    Case CurrentMemberGraphType.RankTrend

                        strData = strData & "Trend (Rank)"

                    Case CurrentMemberGraphType.ActualValues

                        strData = strData & "Actual (Data)"

                    Case CurrentMemberGraphType.TrendValues

                        strData = strData & "Trend (Data)"

                End Select

                ' Add current member to caption
                If Not MyCurrentMember Is Nothing Then

                    ' For example, type Rank with member "North" gives the caption "Actual
                    ' (Rank) (North )", including the space before the closing bracket.
                    strData = strData & " (" & MyCurrentMember.Caption & " )"

                End If

                ' Check to make sure that there is a header
                If MySmartPanel.Headers.Count > 0 Then

                    ' Only the first header gets the caption. A panel with no headers is left
                    ' unchanged.
                    MySmartPanel.Headers(0).Caption = strData

                End If

            Catch ex As Exception

            End Try

        End If

#End Region

#End Region


    End Sub

    Public Overrides Sub PreparePivotGraphQuery(ByVal MyPanelID As String)

        ' Setup pivotgraph object
        mvarPivotGraphQuery = New PivotGraphQuery
        mvarPivotGraphQuery.Caption = Me.Caption
        mvarPivotGraphQuery.UniqueName = Me.UniqueName
        ' The panel ID comes from the argument, not from Me.PanelID, so the query can target a
        ' different panel than the one saved in BuildString.
        mvarPivotGraphQuery.PanelID = MyPanelID
        mvarPivotGraphQuery.Type = Me.Type

        ' The activation is refreshed first so that Setting reflects the current chart state.
        Me.UpdateGraphActivation()
        mvarPivotGraphQuery.PivotGraphSetting = Me.GraphActivation.Setting

        Exit Sub

    End Sub

    ''' <summary>
    ''' This chart has no query of its own to refresh. Its data comes from the owner in
    ''' ExecuteQuery.
    ''' </summary>
    Public Overrides Sub RefreshQuery()

        Exit Sub

    End Sub

    Public Overrides Sub Remove()

        Dim MyPanel As Cydalio.BIAnalysis.Segmentation.SegmentationControl


        ' Declare object variables
        Dim MyControl As RankTrendTable

        Dim blnIsTrendRankTable As Boolean
        Dim blnIsSegmentationControl As Boolean
        Dim blnIsPivotTable As Boolean

        ' Check if owner set
        If mvarOwner Is Nothing Then Exit Sub

        ' Check the table case for which we are working with
        blnIsTrendRankTable = mvarOwner.GetType.BaseType Is GetType(RankTrendTable) OrElse _
            mvarOwner.GetType Is GetType(RankTrendTable)

        ' Here both the exact owner type and a direct subclass are accepted, unlike
        ' ExecuteQuery and OnPivotGrapMouseMove, which accept only a direct subclass.
        blnIsSegmentationControl = mvarOwner.GetType.BaseType Is GetType(Cydalio.BIAnalysis.Segmentation.SegmentationControl) OrElse _
            mvarOwner.GetType Is GetType(Cydalio.BIAnalysis.Segmentation.SegmentationControl)

        blnIsPivotTable = mvarOwner.GetType.BaseType Is GetType(PivotTable) OrElse _
            mvarOwner.GetType.BaseType Is GetType(PivotTable)

        ' Do action
        If blnIsPivotTable Then

            ' Nothing to remove for pivot tables

        ElseIf blnIsSegmentationControl Then

            ' Convert to segmentation control
            MyPanel = DirectCast(mvarOwner, Cydalio.BIAnalysis.Segmentation.SegmentationControl)

            ' If any exist then remove the graph from the control
            If MyPanel.PivotGraphs.Count > 0 Then

                ' The graph is removed only when the owner's list is not empty.
                MyPanel.PivotGraphs.Remove(Me)

            End If

        ElseIf blnIsTrendRankTable Then

            ' Convert to trend rank table
            MyControl = DirectCast(mvarOwner, RankTrendTable)

            ' If any exist then remove the graph from the control
            If MyControl.PivotGrahs.Count > 0 Then

                ' This is the same rule as for segmentation owners: the graph is removed only
                ' when the list has entries.
                MyControl.PivotGrahs.Remove(Me)

            End If

        End If

    End Sub

    Public Overrides Property PivotGraphData() As PivotGraphData
        Get

            ' Return pivotgraph data object
            If mvarPivotGraphData Is Nothing Then mvarPivotGraphData = New PivotGraphData

            Return mvarPivotGraphData

        End Get
        Set(ByVal value As PivotGraphData)

            ' Set pivotgraph data object
            mvarPivotGraphData = value

        End Set

    End Property


#End Region


#Region "   Real Pivot Graph Methods   "

    ''' <summary>
    ''' This only drives tooltips. It does nothing when tooltips are off or no SuperToolTip is
    ''' set.
    ''' </summary>
    Protected Overrides Sub OnPivotGrapMouseMove(ByVal MySender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim blnIsTrendRankTable As Boolean
        Dim blnIsSegmentationControl As Boolean
        Dim blnIsPivotTable As Boolean

        ' Check if tooltips required
        If Not Me.ShowToolTips Then Exit Sub
        If Me.C1SuperTooltip Is Nothing Then Exit Sub

        ' Check if owner set
        If mvarOwner Is Nothing Then Exit Sub

        ' Check the table case for which we are working with
        blnIsTrendRankTable = mvarOwner.GetType.BaseType Is GetType(RankTrendTable)

        ' As in ExecuteQuery, only owners whose immediate base class matches are handled.
        blnIsSegmentationControl = mvarOwner.GetType.BaseType Is GetType(Cydalio.BIAnalysis.Segmentation.SegmentationControl)

        blnIsPivotTable = mvarOwner.GetType.BaseType Is GetType(PivotTable)

        ' Do different stuff depending on the type of pivot graph being handled
        If blnIsPivotTable Then

            ' Nothing to do for pivot tables

        ElseIf blnIsSegmentationControl Then

            ' Nothing to do for segmentation controls

        ElseIf blnIsTrendRankTable Then

            ' Work for trend rank table
            Select Case Me.Type

                Case CurrentMemberGraphType.Rank

                    Call RankMouseMove(MySender, e)

                Case CurrentMemberGraphType.Trend

                    Call TrendMouseMove(MySender, e)

                Case CurrentMemberGraphType.TrendRank

                    Call TrendRankMouseMove(MySender, e)

                Case CurrentMemberGraphType.RankTrend

                    Call RankTrendMouseMove(MySender, e)

                Case CurrentMemberGraphType.ActualValues

                    Call ActualValuesMouseMove(MySender, e)

                Case CurrentMemberGraphType.TrendValues

                    Call TrendValuesMouseMove(MySender, e)

            End Select

        End If

        Exit Sub

    End Sub

#End Region

End Class
