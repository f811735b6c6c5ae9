' Connects ribbon parameter controls to pivot query parameters, and drives the form's cursor and
' status bar. Each control carries its PivotParameter in its Tag. Every change handler first
' checks the sender type and the Tag, then either writes the new value into that parameter or lets
' the parameter's query apply it. The execute handlers run the parameters, either on the pivot
' table's query or on the current document's linked parameters, and only when parameters exist.
' SetPanelProgress shows text and a fixed progress mark and repaints the bar at once.
Imports Cydalio.Win.Controls
Imports C1.Win.C1Ribbon
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports C1.C1Report

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents

    Implements Cydalio.Win.OLAP.ISQLTableEvents

    


#Region "========================================================================DYNAMIC RIBBON BUTTON PARAMETER EVENTS============================================================"

    ''' <summary>
    ''' Returns silently unless the sender passes the type check and its Tag holds a PivotParameter;
    ''' the parameter's own query then applies the change through ChangeValue, and its Boolean
    ''' result is not used.
    ''' </summary>
    Private Sub OnMenuParameterChangeValue(ByVal MySender As Object, ByVal e As EventArgs)
        Dim rib As RibbonButton
        Dim pp As PivotParameter
        Dim bReturn As Boolean

        bReturn = MySender Is Nothing
        If bReturn = True Then Exit Sub
        ' The check compares BaseType, so a sender that is exactly a RibbonButton is rejected;
        ' only a class derived directly from RibbonButton passes.
        bReturn = MySender.GetType.BaseType IsNot GetType(RibbonButton)
        If bReturn = True Then Exit Sub
        rib = DirectCast(MySender, RibbonButton)
        bReturn = rib.Tag Is Nothing
        If bReturn = True Then Exit Sub
        bReturn = rib.Tag.GetType IsNot GetType(PivotParameter)
        If bReturn = True Then Exit Sub
        pp = DirectCast(rib.Tag, PivotParameter)
        bReturn = pp.Query.ChangeValue(pp)
    End Sub

    ''' <summary>
    ''' Copies the numeric box value into the tagged PivotParameter; the exact type check rejects
    ''' classes derived from RibbonNumericBox, and parameter types other than ParamLong and
    ''' ParamDouble are left unchanged.
    ''' </summary>
    Private Sub OnRNBParameterChanged(ByVal MySender As Object, ByVal e As EventArgs)
        Dim RNB As C1.Win.C1Ribbon.RibbonNumericBox
        Dim pp As PivotParameter
        Dim sNumber As String
        Dim bReturn As Boolean
        Dim bComma As Boolean

        bReturn = MySender Is Nothing
        If bReturn = True Then Exit Sub
        bReturn = MySender.GetType IsNot GetType(C1.Win.C1Ribbon.RibbonNumericBox)
        If bReturn = True Then Exit Sub
        RNB = DirectCast(MySender, C1.Win.C1Ribbon.RibbonNumericBox)
        bReturn = IsNothing(RNB)
        If bReturn = True Then Exit Sub
        bReturn = RNB.Tag Is Nothing
        If bReturn = True Then Exit Sub
        bReturn = RNB.Tag.GetType IsNot GetType(PivotParameter)
        If bReturn = True Then Exit Sub
        pp = DirectCast(RNB.Tag, PivotParameter)
        Select Case pp.Type
            Case PivotParameterTypeEnum.ParamLong
                pp.CurrentValue = RNB.Value
            Case PivotParameterTypeEnum.ParamDouble
                sNumber = RNB.Value

                ' For doubles the value is stored as text; when the current culture cannot parse
                ' it, commas become dots, so "3,5" is stored as "3.5", while text that already
                ' parses is stored unchanged.
                bReturn = IsNumeric(sNumber) = False
                If bReturn Then
                    bComma = sNumber.Contains(",")
                    If bComma Then sNumber = Replace(sNumber, ",", ".")
                End If
                pp.CurrentValue = sNumber
        End Select
    End Sub

    Private Sub OnDateParameterChanged(ByVal MySender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub OnTimeParameterChanged(ByVal MySender As Object, ByVal e As EventArgs)

    End Sub

    ''' <summary>
    ''' Stores the text of the selected item, not its index, as the parameter value; nothing happens
    ''' when no item is selected or the item's immediate base type is not RibbonButton.
    ''' </summary>
    Private Sub OnRCBParameterChanged(ByVal MySender As Object, ByVal e As EventArgs)
        Dim RBT As RibbonButton
        Dim RCB As C1.Win.C1Ribbon.RibbonComboBox
        Dim pp As PivotParameter
        Dim bReturn As Boolean

        bReturn = MySender Is Nothing
        If bReturn = True Then Exit Sub
        bReturn = MySender.GetType IsNot GetType(C1.Win.C1Ribbon.RibbonComboBox)
        If bReturn = True Then Exit Sub
        RCB = DirectCast(MySender, C1.Win.C1Ribbon.RibbonComboBox)
        bReturn = RCB.Tag Is Nothing
        If bReturn = True Then Exit Sub
        bReturn = RCB.Tag.GetType IsNot GetType(PivotParameter)
        If bReturn = True Then Exit Sub
        bReturn = RCB.SelectedItem Is Nothing
        If bReturn = True Then Exit Sub
        bReturn = RCB.SelectedItem.GetType.BaseType IsNot GetType(RibbonButton)
        If bReturn = True Then Exit Sub
        RBT = DirectCast(RCB.SelectedItem, RibbonButton)
        pp = DirectCast(RCB.Tag, PivotParameter)
        pp.CurrentValue = RBT.Text
    End Sub

    ''' <summary>
    ''' Menu Parameter Execute Event
    ''' </summary>
    ''' <param name="MySender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnMenuParameterExecute(ByVal MySender As Object, ByVal e As EventArgs)
        Dim pvt As PivotTable
        Dim oQuery As IQuery
        Dim bReturn As Boolean

        ' The pivot table is used through its IQuery interface; with no pivot table loaded oQuery
        ' stays Nothing and the check below exits.
        pvt = Me.PivotTable
        oQuery = Nothing
        bReturn = pvt IsNot Nothing
        If bReturn = True Then oQuery = pvt
        ' Without any parameters there is nothing to run with them.
        bReturn = oQuery IsNot Nothing AndAlso oQuery.PivotParameters.Count > 0
        If bReturn = False Then Exit Sub
        Call oQuery.ExecuteParameters()
    End Sub

    Private Sub OnMenuParameterExecuteLinked(ByVal MySender As Object, ByVal e As EventArgs)
        Dim iDocument As IBaseDocument
        Dim bReturn As Boolean

        ' Runs the linked parameters of the current document, and exits when there is no document
        ' or it has no linked parameters.
        iDocument = Me.CurrentDocument
        bReturn = iDocument Is Nothing
        If bReturn = True Then
            Exit Sub
        Else
            bReturn = iDocument.LinkedParameters.Count <= 0
            If bReturn = True Then Exit Sub 'if no parameter
        End If
        ' The document must be a CVMultiReport here; CType throws InvalidCastException for any
        ' other IBaseDocument.
        Call CType(iDocument, Cydalio.Win.OLAP.Source.CVMultiReport).ExecuteParameters()
    End Sub

#End Region

    ''' <summary>
    ''' Sets the Cursor for Underlying Controls
    ''' </summary>
    ''' <param name="MyCursor"></param>
    ''' <remarks></remarks>
    Public Sub SetCursor(ByVal MyCursor As Cursor) Implements IStatusBar.SetCursor
        ' Cursor is an ambient WinForms property, so child controls that do not set their own
        ' cursor show this one too.
        Me.Cursor = MyCursor
    End Sub

    ''' <summary>
    ''' Sets the status text and the progress bar of the panel.
    ''' </summary>
    ''' <param name="MyText"></param>
    ''' <param name="MySetProgressBar"></param>
    ''' <remarks></remarks>
    Public Sub SetPanelProgress(Optional ByVal MyText As String = "", Optional ByVal MySetProgressBar As Boolean = True) Implements IStatusBar.SetPanelProgress
        Dim bReturn As Boolean
        Dim bEmpty As Boolean

        ' The bar shows a fixed halfway mark rather than measured progress:
        ' SetPanelProgress("Loading") gives 50, while SetPanelProgress() or a False flag resets it
        ' to 0.
        Me.SBPanelStatus.Text = MyText
        bReturn = MySetProgressBar
        If bReturn Then
            bEmpty = Me.SBPanelStatus.Text = ""
            If bEmpty Then
                Me.SBProgressBar.Value = 0
            Else
                Me.SBProgressBar.Value = 50
            End If
        Else
            Me.SBProgressBar.Value = 0
        End If
        ' Refresh repaints the status bar immediately, so the new text and bar value appear even
        ' while the caller keeps the UI thread busy.
        Me.CVSTatusBar.Refresh()
    End Sub

End Class
