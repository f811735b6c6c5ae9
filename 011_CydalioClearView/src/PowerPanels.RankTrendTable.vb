' Ribbon button handlers in this partial form validate the clicked button and its tag, then
' forward a pivot-table operation to the pivot table of the current report sheet. The row and
' column handlers pass a parser function as the operation argument, and the export handlers pass a
' hierarchy. Every handler reaches its target through the PivotTable property, which resolves
' through CurrentSheet at click time. SolutionPivotStyle chooses one of three style XML strings by
' view mode, parses it, and returns a SolutionPivotStyle only when the result is valid.
Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm


#Region "Pivot Table Events"

    '=================Edit Row Axis Function ============================

    Private Sub OnEditRowAxisFunction(ByVal MySender As Object, ByVal e As System.EventArgs)

        ' The guards run in order so that each later check can dereference safely: sender, exact
        ' button type, tag, exact tag type, then an open pivot table. Any failed guard returns
        ' silently and no operation runs.
        If MySender Is Nothing Then Return

        ' GetType Is compares exact runtime types, so a subclass of CVRibbonButton fails this
        ' check and the click is ignored.
        If Not MySender.GetType Is GetType(CVRibbonButton) Then Return

        Dim MyButton As CVRibbonButton = MySender

        If MyButton.Tag Is Nothing Then Return

        If Not MyButton.Tag.GetType Is GetType(Cydalio.OlapParser.ParserFunction) Then Return

        If Me.PivotTable Is Nothing Then Return

        ' The tag is passed as the operation argument; the row edit and remove handlers differ
        ' only in the operation value they send.
        Me.PivotTable.DoThisOperation(Cydalio.Win.OLAP.PivotTableOperations.RowAxisFunction_Edit, MyButton.Tag)
    End Sub

    '=================Remove Row Axis Function ============================

    Private Sub OnRemoveRowAxisFunction(ByVal MySender As Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then Return

        If Not MySender.GetType Is GetType(CVRibbonButton) Then Return

        Dim MyButton As CVRibbonButton = MySender

        If MyButton.Tag Is Nothing Then Return

        If Not MyButton.Tag.GetType Is GetType(Cydalio.OlapParser.ParserFunction) Then Return

        If Me.PivotTable Is Nothing Then Return

        Me.PivotTable.DoThisOperation(Cydalio.Win.OLAP.PivotTableOperations.RowAxisFunction_Remove, MyButton.Tag)

    End Sub

    '=================Edit Column Axis Function ============================

    Private Sub OnEditColumnAxisFunction(ByVal MySender As Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then Return

        If Not MySender.GetType Is GetType(CVRibbonButton) Then Return

        Dim MyButton As CVRibbonButton = MySender

        If MyButton.Tag Is Nothing Then Return

        If Not MyButton.Tag.GetType Is GetType(Cydalio.OlapParser.ParserFunction) Then Return

        If Me.PivotTable Is Nothing Then Return

        ' The column handlers mirror the row handlers and pass the same ParserFunction tag with
        ' column operation values.
        Me.PivotTable.DoThisOperation(Cydalio.Win.OLAP.PivotTableOperations.ColumnAxisFunction_Edit, MyButton.Tag)
    End Sub

    '=================Remove Column Axis Function ============================

    Private Sub OnRemoveColumnAxisFunction(ByVal MySender As Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then Return

        If Not MySender.GetType Is GetType(CVRibbonButton) Then Return

        Dim MyButton As CVRibbonButton = MySender

        If MyButton.Tag Is Nothing Then Return

        If Not MyButton.Tag.GetType Is GetType(Cydalio.OlapParser.ParserFunction) Then Return

        If Me.PivotTable Is Nothing Then Return

        Me.PivotTable.DoThisOperation(Cydalio.Win.OLAP.PivotTableOperations.ColumnAxisFunction_Remove, MyButton.Tag)

    End Sub

    '=================Export Local Repository As Set============================

    Private Sub OnExportLocalRepositoryAsSet(ByVal MySender As Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then Return

        If Not MySender.GetType Is GetType(CVRibbonButton) Then Return

        Dim MyButton As CVRibbonButton = MySender

        If MyButton.Tag Is Nothing Then Return

        ' The export handlers require a Hierarchy tag, so a button tagged with a ParserFunction is
        ' ignored here.
        If Not MyButton.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then Return

        If Me.PivotTable Is Nothing Then Return

        Me.PivotTable.DoThisOperation(Cydalio.Win.OLAP.PivotTableOperations.ExportCalculatedSet_Local, MyButton.Tag)
    End Sub

    '=================Export Local Repository As Named Set============================

    Private Sub OnExportLocalRepositoryAsNamedSet(ByVal MySender As Object, ByVal e As System.EventArgs)

        If MySender Is Nothing Then Return

        If Not MySender.GetType Is GetType(CVRibbonButton) Then Return

        Dim MyButton As CVRibbonButton = MySender

        If MyButton.Tag Is Nothing Then Return

        If Not MyButton.Tag.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then Return

        If Me.PivotTable Is Nothing Then Return

        ' This is the same as the calculated-set export except for the operation value, which asks
        ' for a named set.
        Me.PivotTable.DoThisOperation(Cydalio.Win.OLAP.PivotTableOperations.ExportNamedSet_Local, MyButton.Tag)
    End Sub

#End Region


#Region "Local Repository Functions"

    ' The pivot view mode and the style XML of each mode that SolutionPivotStyle reads; no piece
    ' sets them, so the property gives Nothing (no solution style) as it does for an empty style.
    Private MyPivotViewMode As Integer
    Private pivotStyleC, pivotStylev, pivotStyleH As String

    Public ReadOnly Property SolutionPivotStyle() As Cydalio.Solutions.SolutionPivotStyle Implements ISolutionClientObjects.SolutionPivotStyle
        Get
            Dim MyPivotStyle As Cydalio.Solutions.SolutionPivotStyle = Nothing

            Try

                Dim ThePivotStyleName As String = String.Empty

                ' The modes pair up: 0 and 3 use pivotStyleC, 1 and 4 use pivotStylev, 2 and 5 use
                ' pivotStyleH. Any other value, such as 7 or -1, falls back to pivotStyleH.
                Select Case MyPivotViewMode

                    Case 2, 5
                        ThePivotStyleName = pivotStyleH

                    Case 1, 4
                        ThePivotStyleName = pivotStylev

                    Case 0, 3
                        ThePivotStyleName = pivotStyleC

                    Case Else : ThePivotStyleName = pivotStyleH

                End Select

                ' A Nothing or empty string skips parsing, and the property then returns Nothing.
                If Not String.IsNullOrEmpty(ThePivotStyleName) Then

                    Dim xmlnode As System.Xml.XmlNode
                    Dim xmlfile As New System.Xml.XmlDocument

                    ' The string is parsed as XML text, not read as a file path. Malformed XML
                    ' throws, and the empty Catch turns that into a Nothing result.
                    xmlfile.LoadXml(ThePivotStyleName)

                    ' The node is looked up by the SolutionPivotStyle type name. If no such node
                    ' exists, xmlnode is Nothing and is still passed to the constructor.
                    xmlnode = xmlfile.SelectSingleNode(GetType(Cydalio.Solutions.SolutionPivotStyle).Name)

                    MyPivotStyle = New Cydalio.Solutions.SolutionPivotStyle(Me.SolutionClient, xmlnode)

                    ' A constructed style that fails IsValid is discarded, so callers get either
                    ' Nothing or a valid style.
                    If MyPivotStyle.IsValid Then Return MyPivotStyle

                End If

            Catch ex As Exception
            End Try

            Return Nothing
        End Get

    End Property

    Public ReadOnly Property PivotTable() As Cydalio.Win.OLAP.PivotTable Implements Cydalio.Win.OLAP.IPivotTableEvents.PivotTable

        Get
            ' The result follows whichever sheet is current when the property is read.
            Dim MyView As Cydalio.Win.OLAP.Source.CVReportSheet = Me.CurrentSheet

            ' Returns Nothing when no report sheet is open or the sheet holds no pivot table.
            If MyView Is Nothing Then Return Nothing

            If MyView.PivotTable Is Nothing Then Return Nothing
            Return MyView.PivotTable
        End Get

    End Property

#End Region

End Class
