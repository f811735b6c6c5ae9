' Saves the current-member graph as a PivotGraph XML element, fills its data series from the owner
' control, and copies its settings into a PivotGraphQuery. ExecuteQuery chooses a branch by the
' owner's direct base class. A segmentation control feeds Pareto or segment data, a rank trend
' table feeds one member's rank, trend or value series, and a pivot table feeds nothing.
' ExecuteQuery then titles the hosting SmartPanel's first header from the graph type and that
' member's caption. BuildString and PreparePivotGraphQuery both call UpdateGraphActivation before
' they read GraphActivation.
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

Partial Public Class CurrentMemberGraph
    Inherits PivotGraph

    ''' <summary>
    ''' Caption, unique name, panel ID and type are each wrapped in a CDATA element. For example,
    ''' Caption Sales gives &lt;Caption&gt;&lt;![CDATA[Sales]]&gt;&lt;/Caption&gt;. The activation
    ''' XML follows only when GraphActivation exists.
    ''' </summary>
    Public Overrides Function BuildString() As String

        ' String values
        Dim strReturn As String
        Dim strEvery As StringBuilder
        Dim blnHasGraphActivation As Boolean

        ' Create string builder
        strEvery = New StringBuilder(String.Empty)

        AppendText(strEvery, "<PivotGraph>")

        AppendText(strEvery, Replace("<Caption><![CDATA[XXX]]></Caption>", "XXX", Me.Caption))

        AppendText(strEvery, Replace("<UniqueName><![CDATA[XXX]]></UniqueName>", "XXX", Me.UniqueName))

        AppendText(strEvery, Replace("<PanelID><![CDATA[XXX]]></PanelID>", "XXX", Me.PanelID))

        AppendText(strEvery, Replace("<Type><![CDATA[XXX]]></Type>", "XXX", Me.Type.ToString))

        ' Check if graph settings exist
        blnHasGraphActivation = Not Me.GraphActivation Is Nothing

        ' UpdateGraphActivation runs before XML is read, so the element saves the activation as it
        ' stands after that call. Without GraphActivation the element has no settings part.
        If blnHasGraphActivation Then
            Me.UpdateGraphActivation()
            AppendText(strEvery, Me.GraphActivation.XML)
        End If

        ' Close Object
        AppendText(strEvery, "</PivotGraph>")

        ' Return value
        strReturn = strEvery.ToString
        Return strReturn

    End Function

    ''' <summary>
    ''' Extraction and captioning are two steps. The caption step still runs when extraction finds
    ''' no member or throws. An early exit for a missing owner, data, measure or member list skips
    ''' the caption as well.
    ''' </summary>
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

        ' The owner type is tested with GetType.BaseType Is, so only a class that derives directly
        ' from PivotTable, SegmentationControl or RankTrendTable matches. Any other owner falls
        ' through and gets no data.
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
                ' Segment data is built only when the summary exists and there is at least one
                ' segment. Otherwise no Initialise routine is called.
                blnHasSegments = blnHasSegments AndAlso MySegmentation.Segments.Count > 0

                If blnHasSegments Then

                    Select Case Me.Type

                        Case CurrentMemberGraphType.Pareto

                            ' Pareto takes the last entry of the control's Levels (index Count -
                            ' 1) as a SegmentationLevel, together with the segmentation summary.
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
                ' A missing data object, measure or member list leaves the whole method, so the
                ' panel caption is not updated either.
                If MyControl.RankTrendData.Measure Is Nothing Then Exit Sub

                If MyControl.RankTrendData.RankTrendMembers Is Nothing Then Exit Sub

                ' Extract Current Member
                Dim MyEnumerator As System.Collections.Generic.List(Of Cydalio.BIAnalysis.RankStability.IRSMember).Enumerator
                ' The enumerator walks every member and keeps the last one flagged
                ' IsCurrentMember. For example, flags on members 2 and 5 select member 5. Finally
                ' disposes the enumerator even when a member access throws.
                MyEnumerator = MyControl.RankTrendData.RankTrendMembers.GetEnumerator
                Try
                    While MyEnumerator.MoveNext
                        MyMemebr = MyEnumerator.Current
                        If MyMemebr.IsCurrentMember Then
                            MyCurrentMember = MyMemebr
                        End If
                    End While
                Finally
                    MyEnumerator.Dispose()
                End Try

                ' Check if null, then select first member in list
                If MyCurrentMember Is Nothing Then

                    ' With no flagged member, the first member is used. On an empty list the index
                    ' throws, the Catch below ends extraction, and the caption is then written
                    ' without a member.
                    MyCurrentMember = MyControl.RankTrendData.RankTrendMembers(0)

                End If

                ' Check if current member found
                If Not MyCurrentMember Is Nothing Then

                    ' Do different stuff depending on the type of current member graph needed
                    Select Case Me.Type

                        ' Each rank trend graph type passes the chosen member and the table's
                        ' measure to its own Initialise routine. Segment and Pareto have no case
                        ' here, so they get no data from a rank trend owner.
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

        ' Only a parent whose exact type is SmartPanel gets a caption; a subclass of SmartPanel
        ' does not match GetType Is.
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

                    ' Example: type Rank with member caption North gives "Actual (Rank) (North )",
                    ' keeping the space before the closing bracket.
                    strData = strData & " (" & MyCurrentMember.Caption & " )"

                End If

                ' Check to make sure that there is a header
                If MySmartPanel.Headers.Count > 0 Then

                    ' Only the first header is renamed, and only when the panel has one. Any
                    ' exception while captioning is caught and ignored.
                    MySmartPanel.Headers(0).Caption = strData

                End If

            Catch ex As Exception

            End Try

        End If

#End Region

#End Region


    End Sub

    ''' <summary>
    ''' Copies caption, unique name, the given panel ID and the type into a new query, then adds the
    ''' activation setting.
    ''' </summary>
    Public Overrides Sub PreparePivotGraphQuery(ByVal MyPanelID As String)

        ' Setup pivotgraph object
        mvarPivotGraphQuery = New PivotGraphQuery
        mvarPivotGraphQuery.Caption = Me.Caption
        mvarPivotGraphQuery.UniqueName = Me.UniqueName
        mvarPivotGraphQuery.PanelID = MyPanelID
        mvarPivotGraphQuery.Type = Me.Type

        ' UpdateGraphActivation runs before Setting is read, so the query receives the setting as
        ' it stands after that call.
        Me.UpdateGraphActivation()
        mvarPivotGraphQuery.PivotGraphSetting = Me.GraphActivation.Setting

        Exit Sub

    End Sub

    ''' <summary>
    ''' There is nothing to run again here; ExecuteQuery rebuilds the data.
    ''' </summary>
    Public Overrides Sub RefreshQuery()

        Exit Sub

    End Sub

End Class
