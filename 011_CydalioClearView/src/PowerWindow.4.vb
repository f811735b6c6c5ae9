' Ribbon click handlers that create, edit, remove and view exception rules on measures of the
' current pivot table. Each handler reads a measure or exception from the Tag of the sender button
' or of RBExplorerPivotMain. It returns silently when the sender, the Tag or PivotTable is
' missing, or when the Tag has the wrong type. Otherwise it hands the object to
' PivotTable.DoThisOperation with the matching operation. Viewing first makes the explorer host
' visible and opens the conditional explorer, then asks it to display the exception.
Imports Cydalio.Olap.Data
Imports C1.Win.C1Command
Imports C1.Win.C1Chart
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Report
Imports C1.C1Report
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.BIAnalysis.Segmentation
Imports System.Drawing.Imaging

Partial Public Class PowerWindow
    Inherits C1RibbonForm
    Implements IPivotTableEvents, ISQLTableEvents, ISegmentationControlEvents
    Implements IStatusBar
    Implements IRankTrendTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements ISmartPanel
    Implements IExplorers
    Implements ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects
    Implements IImageList
    Implements ISuperToolTip
    Implements ILocalization, IColorSchema
    Implements IPivotGraph3DEvents, IPivotGraphEvents

#Region " Exceptions "

    ''' <summary>
    ''' Passes the selected PivotMeasure itself, not a built exception, to ShowNewException. The
    ''' type test is an exact GetType comparison, so a Tag of a type derived from PivotMeasure also
    ''' returns early.
    ''' </summary>
    Private Sub OnCreateException(ByVal MySender As Object, ByVal e As EventArgs)
        If RBExplorerPivotMain.Tag Is Nothing Then
            Return
        End If
        If Not RBExplorerPivotMain.Tag.GetType Is GetType(PivotMeasure) Then
            Return
        End If
        If Me.PivotTable Is Nothing Then
            Return
        End If
        Me.PivotTable.DoThisOperation(PivotTableOperations.ShowNewException, RBExplorerPivotMain.Tag)
    End Sub

    ''' <summary>
    ''' Builds a preset exception from whichever ribbon button raised the event and hands the
    ''' finished PivotException to ShowNewException.
    ''' </summary>
    Private Sub OnCreateExceptionDirect(ByVal MySender As Object, ByVal e As EventArgs)
        Dim Exception As PivotException
        If MySender Is Nothing Then
            Return
        End If
        If Me.PivotTable Is Nothing Then
            Return
        End If
        If RBExplorerPivotMain.Tag Is Nothing Then
            Return
        End If
        If Not RBExplorerPivotMain.Tag.GetType Is GetType(PivotMeasure) Then
            Return
        End If

        Exception = New PivotException(CType(RBExplorerPivotMain.Tag, PivotMeasure).MeasureName)
        Exception.MeasureName = CType(RBExplorerPivotMain.Tag, PivotMeasure).MeasureName
        ' Every preset leaves this flag False. The percent presets differ from the item presets
        ' only by their TopPercent or BottomPercent connector.
        Exception.ValueIsPercent = False
        ' PEC_None acts as a sentinel. If the sender matches none of the preset buttons, the
        ' connector keeps this value and the check after the Select returns without calling the
        ' pivot table.
        Exception.Connector = PivotExceptionConnector.PEC_None

        ' Select Case True runs the first branch whose identity test holds. For example,
        ' RBExceptionTop25Percent yields connector TopPercent with Value 25. The above and below
        ' average presets use Value 0.
        Select Case True
            Case MySender Is RBExceptionTop10Items
                Exception.Connector = PivotExceptionConnector.TopItems
                Exception.Value = 10
            Case MySender Is RBExceptionTop25Items
                Exception.Connector = PivotExceptionConnector.TopItems
                Exception.Value = 25
            Case MySender Is RBExceptionTop10Percent
                Exception.Connector = PivotExceptionConnector.TopPercent
                Exception.Value = 10
            Case MySender Is RBExceptionTop25Percent
                Exception.Connector = PivotExceptionConnector.TopPercent
                Exception.Value = 25
            Case MySender Is RBExceptionBottom10Items
                Exception.Connector = PivotExceptionConnector.BottomItems
                Exception.Value = 10
            Case MySender Is RBExceptionBottom25Items
                Exception.Connector = PivotExceptionConnector.BottomItems
                Exception.Value = 25
            Case MySender Is RBExceptionBottom10Percent
                Exception.Connector = PivotExceptionConnector.BottomPercent
                Exception.Value = 10
            Case MySender Is RBExceptionBottom25Percent
                Exception.Connector = PivotExceptionConnector.BottomPercent
                Exception.Value = 25
            Case MySender Is RBExceptionAverageAbove
                Exception.Connector = PivotExceptionConnector.AboveAverage
                Exception.Value = 0
            Case MySender Is RBExceptionAverageBelow
                Exception.Connector = PivotExceptionConnector.BelowAverage
                Exception.Value = 0
        End Select

        If Exception.Connector = PivotExceptionConnector.PEC_None Then
            Return
        End If
        Me.PivotTable.DoThisOperation(PivotTableOperations.ShowNewException, Exception)
    End Sub

    ''' <summary>
    ''' Dispatches on the button Tag. An existing PivotException goes to the pivot table's
    ''' EditException operation, while a PivotMeasure goes to QEditException instead. Any other Tag
    ''' type does nothing.
    ''' </summary>
    Private Sub OnEditException(ByVal MySender As Object, ByVal e As EventArgs)
        Dim RB As RibbonButton
        If MySender Is Nothing Then
            Return
        End If
        ' Exact type comparison, so a button of a class derived from RibbonButton is ignored.
        If Not MySender.GetType Is GetType(RibbonButton) Then
            Return
        End If
        RB = CType(MySender, RibbonButton)
        If RB.Tag Is Nothing Then
            Return
        End If
        If Me.PivotTable Is Nothing Then
            Return
        End If
        Select Case True
            Case RB.Tag.GetType Is GetType(PivotException)
                Me.PivotTable.DoThisOperation(PivotTableOperations.EditException, RB.Tag)
            Case RB.Tag.GetType Is GetType(PivotMeasure)
                Me.QEditException(CType(RB.Tag, PivotMeasure))
        End Select
    End Sub

    Private Sub OnRemoveException(ByVal MySender As Object, ByVal e As EventArgs)
        Dim RB As RibbonButton
        If MySender Is Nothing Then
            Return
        End If
        If Not MySender.GetType Is GetType(RibbonButton) Then
            Return
        End If
        RB = CType(MySender, RibbonButton)
        If RB.Tag Is Nothing Then
            Return
        End If
        If Me.PivotTable Is Nothing Then
            Return
        End If
        ' Both Tag types go to DeleteException unchanged, so the pivot table receives either a
        ' PivotException or a PivotMeasure and must handle both.
        Select Case True
            Case RB.Tag.GetType Is GetType(PivotException)
                Me.PivotTable.DoThisOperation(PivotTableOperations.DeleteException, RB.Tag)
            Case RB.Tag.GetType Is GetType(PivotMeasure)
                Me.PivotTable.DoThisOperation(PivotTableOperations.DeleteException, RB.Tag)
        End Select
    End Sub

    Private Sub OnViewException(ByVal MySender As Object, ByVal e As EventArgs)
        Dim rb As RibbonButton
        If MySender Is Nothing Then
            Return
        End If
        If Not MySender.GetType Is GetType(RibbonButton) Then
            Return
        End If
        rb = CType(MySender, RibbonButton)
        If rb.Tag Is Nothing Then
            Return
        End If
        If Me.PivotTable Is Nothing Then
            Return
        End If
        ' Only PivotException tags are shown. A PivotMeasure tag falls through with no action.
        If rb.Tag.GetType Is GetType(PivotException) Then
            ' Called with a Nothing sender so that the explorer host is made visible and the
            ' conditional explorer is in place before ShowException runs on it.
            OnRBExplorerConditional(Nothing, EventArgs.Empty)
            Me.HLCexplorers.ConditionalExplorer.ShowException(Me.PivotTable, CType(rb.Tag, PivotException))
        End If
    End Sub

    ''' <summary>
    ''' Serves both as a ribbon handler and as a helper for OnViewException. It makes HLCexplorers
    ''' visible only when it is hidden, then always asks GDT to show the conditional explorer inside
    ''' it.
    ''' </summary>
    Private Sub OnRBExplorerConditional(ByVal MySender As Object, ByVal e As EventArgs)
        Dim bItemIsNotPresent As Boolean
        bItemIsNotPresent = Not Me.HLCexplorers.Visible
        If bItemIsNotPresent Then
            Me.HLCexplorers.Visible = True
        End If
        Me.GDT.ShowConditionalExplorer(Me.HLCexplorers)
    End Sub
#End Region

End Class
