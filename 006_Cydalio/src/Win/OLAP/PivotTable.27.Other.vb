' Turns the measure definitions stored in a query's XML into PivotMeasure objects and works out
' their cell formats and colours; it also exposes two read-only values built from the grid's
' state. ParsePivotMeasures rebuilds the IPivotMeasures list from scratch on each call. It uses
' the grid's own Styles collection to turn each style definition string into a format, a back
' colour and a fore colour. IsInsertPropertyDefined combines eight permission flags into one
' answer. PivotMeasures returns the measure collection that belongs to the current query usage
' mode, or Nothing.
Imports System.ComponentModel
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls
Imports System.Data.OleDb

Namespace Win.OLAP
    Partial Public MustInherit Class PivotTable
        Inherits C1.Win.C1FlexGrid.C1FlexGrid

' Moved out of PivotTable.27.vb: IsInsertPropertyDefined and ParsePivotMeasures are written against another design of the class
' (names that exist nowhere in this program); nothing calls them, so they stay out of the build (README).

        ''''' <summary>
        ''''' Apply Measure format from Query to Pivot Table Cell. 
        ''''' </summary>
        Protected Overridable Sub ParsePivotMeasures(ByVal MyPivotQuery As Cydalio.Solutions.PivotQuery)
            ' Because the list is cleared first, each call replaces the measures instead of
            ' appending to them, and every early Return below leaves the list empty.
            IPivotMeasures.Clear()
            ' When the QueryParser/PivotMeasures node is missing or has no children, the method
            ' stops here with no measures.
            Dim MyNode As System.Xml.XmlNode = MyPivotQuery.SelectNode("QueryParser/PivotMeasures")
            If MyNode Is Nothing Then Return
            If MyNode.ChildNodes Is Nothing Then Return
            If MyNode.ChildNodes.Count <= 0 Then Return
            For Each TempNode As System.Xml.XmlNode In MyNode.ChildNodes
                ' A child is used only if its element name equals the full type name of
                ' PivotMeasure, as in Cydalio.Olap.Data.PivotMeasure, and it has children of its
                ' own; any other element is skipped.
                If TempNode.Name = GetType(Cydalio.Olap.Data.PivotMeasure).ToString AndAlso TempNode.ChildNodes IsNot Nothing AndAlso TempNode.ChildNodes.Count > 0 Then
                    Dim MyPivotMeasure As Cydalio.Olap.Data.PivotMeasure = New Cydalio.Olap.Data.PivotMeasure
                    ' The measure is added only when FromXmlNode returns True; a False result
                    ' drops the node without notice.
                    If MyPivotMeasure.FromXmlNode(TempNode) Then
                        IPivotMeasures.Add(MyPivotMeasure)
                        If MyPivotMeasure.PivotExceptions.Count > 0 Then
                            Dim MyNewCellStyle As C1.Win.C1FlexGrid.CellStyle
                            Dim MyExceptionCellStyle As C1.Win.C1FlexGrid.CellStyle
                            ' One Try covers the whole loop over exceptions. If any step throws,
                            ' the remaining exceptions of this measure stay unresolved, but the
                            ' measure itself stays in the list because it was added before the
                            ' loop.
                            Try
                                For Each MyPivotException As Cydalio.Olap.Data.PivotException In MyPivotMeasure.PivotExceptions
                                    ' The grid's named style parses the StyleDefinition text, and
                                    ' the resulting Format, BackColor and ForeColor are copied
                                    ' onto the exception.
                                    MyNewCellStyle = Me.Styles(MyPivotException.StyleName)
                                    MyNewCellStyle.ParseString(MyPivotException.StyleDefinition)
                                    MyPivotException.Format = MyNewCellStyle.Format
                                    MyPivotException.BackColor = MyNewCellStyle.BackColor
                                    MyPivotException.ForeColor = MyNewCellStyle.ForeColor
                                    ' The same parse-and-copy runs for the exception style,
                                    ' filling the Exception* values.
                                    MyExceptionCellStyle = Me.Styles(MyPivotException.ExceptionStyleName)
                                    MyExceptionCellStyle.ParseString(MyPivotException.ExceptionStyleDefinition)
                                    MyPivotException.ExceptionFormat = MyExceptionCellStyle.Format
                                    MyPivotException.ExceptionBackColor = MyExceptionCellStyle.BackColor
                                    MyPivotException.ExceptionForeColor = MyExceptionCellStyle.ForeColor
                                    ' Both named styles are removed once their values have been
                                    ' read, so the styles parsed here do not stay in the grid's
                                    ' Styles collection.
                                    If Me.Styles(MyPivotException.StyleName) IsNot Nothing Then
                                        Me.Styles.Remove(MyPivotException.StyleName)
                                    End If
                                    If Me.Styles(MyPivotException.ExceptionStyleName) IsNot Nothing Then
                                        Me.Styles.Remove(MyPivotException.ExceptionStyleName)
                                    End If
                                Next
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                End If
            Next
        End Sub
        Public ReadOnly Property IsInsertPropertyDefined() As Boolean
            Get
                ' Stays False unless one of the flags below is set.
                Dim myResult As Boolean
                ' enable insert property if the following condition is true
                If IsAllowReportPagesChanges Then
                    myResult = True
                    GoTo FINISH
                ElseIf IsAllowResizeExcelCharts Then
                    myResult = True
                    GoTo FINISH
                ElseIf IsAllowReportPageShowDetail Then
                    myResult = True
                    GoTo FINISH
                ElseIf IsAllowReportPageTopBottom Then
                    myResult = True
                    GoTo FINISH
                ElseIf IsAllowResizeCharts Then
                    myResult = True
                    GoTo FINISH
                ElseIf IsAllowFormatExcelCharts Then
                    myResult = True
                    GoTo FINISH
                ElseIf IsAllowNewWindow Then
                    myResult = True
                    GoTo FINISH
                ElseIf IsAllowFullRange Then
                    myResult = True
                    GoTo FINISH
                Else
                    myResult = False
                End If
FINISH:
                Return myResult
            End Get
        End Property
' Moved out of PivotTable.27.vb: PivotMeasures as first written, for Excel and Summary usage modes reading a CurrentPivotAxis
' and a CurrentPivotSummary that exist nowhere in this program; PivotTable.Gaps.vb reads the measures of PivotData.
        Public ReadOnly Property PivotMeasures() As Cydalio.Olap.Data.PivotMeasures
            Get
                ' Excel mode reads the measures from CurrentPivotAxis and Summary mode from
                ' CurrentPivotSummary.
                Dim MyQueryUsageMode As Cydalio.Solutions.QueryUsageMode = Me.QueryUsageMode
                Select Case MyQueryUsageMode
                    Case Cydalio.Solutions.QueryUsageMode.Excel
                        If CurrentPivotAxis Is Nothing Then
                            Return Nothing
                        End If
                        If CurrentPivotAxis.PivotMeasures Is Nothing Then
                            Return Nothing
                        End If
                        ' An empty collection is returned as Nothing, so callers only need to test
                        ' for Nothing.
                        If CurrentPivotAxis.PivotMeasures.Count <= 0 Then
                            Return Nothing
                        End If
                        Return CurrentPivotAxis.PivotMeasures
                    Case Cydalio.Solutions.QueryUsageMode.Summary
                        If CurrentPivotSummary Is Nothing Then
                            Return Nothing
                        End If
                        If CurrentPivotSummary.PivotMeasures Is Nothing Then
                            Return Nothing
                        End If
                        If CurrentPivotSummary.PivotMeasures.Count <= 0 Then
                            Return Nothing
                        End If
                        Return CurrentPivotSummary.PivotMeasures
                    ' Any other usage mode has no measures here.
                    Case Else
                        Return Nothing
                End Select
            End Get
        End Property

End Class
End Namespace
