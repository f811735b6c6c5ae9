' Handles the events raised by a segmentation control that sits directly in a SmartPanel, and
' exposes the measure chosen on the ribbon. The handler runs three Select Case blocks in turn on
' the same event value, so one event can be handled by more than one block. These blocks add pivot
' graphs to a panel of the same document, show or hide the panel's first child control, set the
' progress text, and refresh the ribbon and explorers. The event's extra payload arrives in MyData
' and is only used after an exact type check.
Imports C1.C1Excel
Imports C1.C1Report
Imports C1.Win.C1Command
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Common.Graph
Imports Cydalio.OlapServer
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Connection


#Region " Part115 "
Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    'Implements Interface
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents

#Region " Private Variable "
#Region " BI Analysis Tab "

#Region " Segmentation "
#End Region

#End Region
#End Region

#Region " Segmentation Event Implementation "
    ''' <summary>
    ''' Runs only when the sender's parent is exactly a SmartPanel with a non-empty ID. The three
    ''' blocks below run in order, so for ExecutionCompleted the second block first clears the
    ''' progress, and the third block then refreshes the ribbon and reruns the segmentation.
    ''' </summary>
    Public Sub OnSegmentationControlEvents(ByVal MySender As Cydalio.BIAnalysis.Segmentation.SegmentationControl, ByVal MyProperty As Cydalio.BIAnalysis.Segmentation.SegmentationEvents, ByRef MyData As Object) Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents.OnSegmentationControlEvents
        Dim PanelID As String
        Dim panelSender As SmartPanel
        Dim myDoc As IBaseDocument
        Dim myPanel As SmartPanel
        Dim myPivot As PivotGraph
        Dim myPivotGraph As Cydalio.Solutions.PivotGraphQuery
        Dim myPivotGraphSetting As PivotGraphSetting

        If MySender Is Nothing Then Return
        If MySender.Parent Is Nothing Then Return
        ' GetType Is compares exact types, so a control derived from SmartPanel is rejected here,
        ' just like a missing parent.
        If Not MySender.Parent.GetType Is GetType(SmartPanel) Then Return
        '>Get the panel.
        panelSender = DirectCast(MySender.Parent, SmartPanel)
        ' The panel's ID (its Tag holds its report panel type, not a string).
        PanelID = panelSender.ID
        If String.IsNullOrEmpty(PanelID) Then Return

        Select Case MyProperty
            Case Cydalio.BIAnalysis.Segmentation.SegmentationEvents.AddCurrentMemberGraph
                If MyData Is Nothing Then Return
                ' Only an exact PivotGraphQuery is accepted, and only while the sender is
                ' segmented; any other payload ends the whole handler, so none of the later blocks
                ' run.
                If Not MyData.GetType Is GetType(Cydalio.Solutions.PivotGraphQuery) Then Return
                If Not MySender.IsSegmented Then Return
                myPivotGraph = DirectCast(MyData, Cydalio.Solutions.PivotGraphQuery)
                If String.IsNullOrEmpty(myPivotGraph.UniqueName) Then Return
                If String.IsNullOrEmpty(myPivotGraph.PanelID) Then Return
                '>Get the document.
                myDoc = GetDocumentByPanelID(PanelID)
                '> return if document is nothing
                If myDoc Is Nothing Then Return
                ' The sender's panel ID only locates the document. The target panel comes from the
                ' query's own PanelID, so the graph can be placed in a different panel of that
                ' document. DirectCast fails if the panel found is not a SmartPanel, and passes
                ' Nothing through.
                myPanel = DirectCast(myDoc.GetPanelByID(myPivotGraph.PanelID), SmartPanel)
                If myPanel Is Nothing Then Return
                myPivotGraphSetting = myPivotGraph.PivotGraphSetting
                ' When the query carries no setting, one is taken from PivotGraphSetting, looked
                ' up by the query's Type.
                If myPivotGraphSetting Is Nothing Then
                    myPivotGraphSetting = PivotGraphSetting(myPivotGraph.Type)
                End If
                '>Display a pivot graph here based on the result in segmentation.
                myPivot = MySender.GetPivotGraph(myPivotGraphSetting, myPivotGraph)
                If Not myPivot Is Nothing Then
                    ' Setting the owner and adding the graph happen between BeginInit and EndInit,
                    ' so the graph finishes initialising with its owner panel already set.
                    myPivot.BeginInit()
                    myPivot.SetOwnerPanel(myPanel)
                    myPanel.Controls.Add(myPivot)
                    myPivot.EndInit()
                End If
        End Select

        ' Controls(0) is shown for ExecutingQuery and for every outcome of an execution; only
        ' Displayed, in the last block, hides it again.
        Select Case MyProperty
            Case Cydalio.BIAnalysis.Segmentation.SegmentationEvents.ExecutingQuery
                If Not MySender.Parent Is Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel) Then
                    Dim parentPanel As SmartPanel = DirectCast(MySender.Parent, SmartPanel)
                    If parentPanel.Controls.Count > 0 AndAlso Not parentPanel.Controls(0).Visible Then
                        parentPanel.Controls(0).Visible = True
                    End If
                End If
            ' All four outcomes end by clearing the progress. For ExecutionCancelling the last
            ' block then sets "Cancelling query...", so that text is the one left showing.
            Case Cydalio.BIAnalysis.Segmentation.SegmentationEvents.ExecutionCompleted, _
                Cydalio.BIAnalysis.Segmentation.SegmentationEvents.ExecutionCancelling, _
                Cydalio.BIAnalysis.Segmentation.SegmentationEvents.ExecutionCancelled, _
                Cydalio.BIAnalysis.Segmentation.SegmentationEvents.ExecutionError
                If Not MySender.Parent Is Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel) Then
                    Dim parentPanel As SmartPanel = DirectCast(MySender.Parent, SmartPanel)
                    ' Controls(0) of the panel is the segmentation itself: it stays shown with its result.
                    If parentPanel.Controls.Count > 0 AndAlso Not parentPanel.Controls(0).Visible Then
                        parentPanel.Controls(0).Visible = True
                    End If
                End If
                ' An error payload is kept only when it is exactly an ApplicationError. It is
                ' stored in the Tag of Controls(0), and that control is enabled so the stored
                ' error stays with it.
                If MyProperty = Cydalio.BIAnalysis.Segmentation.SegmentationEvents.ExecutionError Then
                    If Not MyData Is Nothing AndAlso MyData.GetType Is GetType(Cydalio.Common.ErrorInfo.ApplicationError) Then
                        Dim myError As Cydalio.Common.ErrorInfo.ApplicationError = DirectCast(MyData, Cydalio.Common.ErrorInfo.ApplicationError)
                        If Not MySender.Parent Is Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel) Then
                            Dim errorPanel As SmartPanel = DirectCast(MySender.Parent, SmartPanel)
                            errorPanel.Controls(0).Tag = MyData
                            If errorPanel.Controls.Count > 0 AndAlso Not errorPanel.Controls(0).Enabled Then
                                errorPanel.Controls(0).Enabled = True
                            End If
                        End If
                        ' The ribbon is refreshed only while the document is not already
                        ' marked as changed.
                        If Not Me.IsDocumentChanged Then
                            Me.InitialiseRibbon()
                        End If
                    End If
                End If
                SetPanelProgress(String.Empty, False)
        End Select

        ' Maps each stage to a progress message. Stages that end a step pass an empty text with
        ' False, which clears the progress.
        Select Case MyProperty
            Case Cydalio.BIAnalysis.Segmentation.SegmentationEvents.AnalysingQuery
                SetPanelProgress("Analyzing query...", True)
            Case Cydalio.BIAnalysis.Segmentation.SegmentationEvents.ExecutingQuery
                SetPanelProgress("Executing query...", True)
            ' Unlike the error path, the ribbon is refreshed here whether or not the document has
            ' changed. The segmentation is then rerun only when the sender holds SAData.
            Case Cydalio.BIAnalysis.Segmentation.SegmentationEvents.ExecutionCompleted
                SetPanelProgress(String.Empty, False)
                ' The segmentation tab follows the control whose query has completed, and its segmentation runs on the
                ' result: the panel draws its segments.
                Me.InitialiseRibbon()
                If MySender.SAData IsNot Nothing Then MySender.RunSegmentation(MySender.SAData.Segmentation)
            Case Cydalio.BIAnalysis.Segmentation.SegmentationEvents.ExecutionCancelling
                SetPanelProgress("Cancelling query...", True)
            Case Cydalio.BIAnalysis.Segmentation.SegmentationEvents.ExecutionCancelled
                SetPanelProgress(String.Empty, False)
            Case Cydalio.BIAnalysis.Segmentation.SegmentationEvents.Displaying
                SetPanelProgress("Displaying data...", True)
                If Not MySender.Parent Is Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel) Then
                    Dim parentPanel As SmartPanel = DirectCast(MySender.Parent, SmartPanel)
                    If parentPanel.Controls.Count > 0 AndAlso Not parentPanel.Controls(0).Visible Then
                        parentPanel.Controls(0).Visible = True
                    End If
                End If
            ' For a non-segmented sender in an unchanged document, InitialiseRibbon runs twice,
            ' once from each check below.
            Case Cydalio.BIAnalysis.Segmentation.SegmentationEvents.Displayed
                If Not Me.IsDocumentChanged Then
                    Me.InitialiseRibbon()
                End If
                ' A segmented sender gets its ribbon refresh on Segmentation_Completed
                ' instead.
                If Not MySender.IsSegmented Then
                    Me.InitialiseRibbon()
                End If
                ' Displayed is the only event that hides Controls(0), reversing what the execution
                ' events did.
                If Not MySender.Parent Is Nothing AndAlso MySender.Parent.GetType Is GetType(SmartPanel) Then
                    Dim parentPanel As SmartPanel = DirectCast(MySender.Parent, SmartPanel)
                    If parentPanel.Controls.Count > 0 AndAlso parentPanel.Controls(0).Visible Then
                        parentPanel.Controls(0).Visible = False
                    End If
                End If
            ' Both the start and the end of the extraction show the same message; PreparingData
            ' replaces it next.
            Case Cydalio.BIAnalysis.Segmentation.SegmentationEvents.ExtractingCellSet, _
                Cydalio.BIAnalysis.Segmentation.SegmentationEvents.ExtractedCellSet
                SetPanelProgress("Extracting Cellset info...", True)
            Case Cydalio.BIAnalysis.Segmentation.SegmentationEvents.PreparingData
                SetPanelProgress("Preparing data...", True)
            Case Cydalio.BIAnalysis.Segmentation.SegmentationEvents.PreparedData
                SetPanelProgress(String.Empty, False)
            Case Cydalio.BIAnalysis.Segmentation.SegmentationEvents.Segmentation_Running
                SetPanelProgress("Running Segmentation Analysis...", True)
            Case Cydalio.BIAnalysis.Segmentation.SegmentationEvents.Segmentation_Removing
                SetPanelProgress("Removing Segmentation Analysis...", True)
            Case Cydalio.BIAnalysis.Segmentation.SegmentationEvents.Segmentation_Completed
                SetPanelProgress(String.Empty, False)
                ' Exit Select leaves this last block and so ends the handler; a missing measure at
                ' the Return below has the same effect.
                If MyData Is Nothing Then Exit Select
                '>Get the segmentation.
                If Not MyData.GetType Is GetType(Cydalio.Olap.Data.Segmentation) Then Exit Select
                Dim myMeasure As PivotMeasure = DirectCast(MyData, Cydalio.Olap.Data.Segmentation).PivotMeasure
                If myMeasure Is Nothing Then Return
                ' Explorers and ribbon are refreshed only while the sender still holds a
                ' segmentation after completion.
                If Not MySender.SAData.Segmentation Is Nothing Then
                    Me.InitialiseExplorers()
                    Me.InitialiseRibbon()
                End If
            ' Removal always refreshes explorers and ribbon, whatever the data.
            Case Cydalio.BIAnalysis.Segmentation.SegmentationEvents.Segmentation_Removed
                SetPanelProgress(String.Empty, False)
                Me.InitialiseExplorers()
                Me.InitialiseRibbon()
        End Select
    End Sub
#End Region

#Region " Segmentation Properties "
    ''' <summary>
    ''' Reads the measure stored in the Tag of the selected-measure ribbon item. Returns Nothing
    ''' when the item is missing, has no Tag, or holds anything other than exactly a PivotMeasure.
    ''' </summary>
    Public ReadOnly Property SegmentationMeasure() As Cydalio.Olap.Data.PivotMeasure Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents.SegmentationMeasure
        Get
            If Me.RSBSegSelectedMeasure Is Nothing Then Return Nothing
            If Me.RSBSegSelectedMeasure.Tag Is Nothing Then Return Nothing
            If Not Me.RSBSegSelectedMeasure.Tag.GetType Is GetType(PivotMeasure) Then Return Nothing
            Return DirectCast(Me.RSBSegSelectedMeasure.Tag, PivotMeasure)
        End Get

    End Property
#End Region

End Class
#End Region
