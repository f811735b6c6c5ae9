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
        Implements Cydalio.Olap.Data.IPivotStyle, Cydalio.Olap.Data.IPivotProperty, Cydalio.Olap.Data.IOlapInfo, Cydalio.Common.ILocalization, Cydalio.Solutions.IQueryHistory, Cydalio.Solutions.IQuery, Cydalio.Common.IColorSchema, Cydalio.Solutions.IQueryPivot, IPivotTableStyle, ISparklineInfo, Cydalio.Common.ILicense, INewWindow, Cydalio.Common.ISuperToolTip, IPivotTable, Cydalio.Common.IImageList, Cydalio.Solutions.IQueryStatistics

#Region "Variables"
#End Region

#Region "Private Function"
        ''''' <summary>
        ''''' Apply Measure format from Query to Pivot Table Cell. 
        ''''' </summary>
        Protected Overridable Sub ParsePivotMeasures(ByVal MyPivotQuery As Cydalio.Solutions.PivotQuery)
            ' Clearing first makes a reparse replace the measures rather than append to them. A
            ' query without a PivotMeasures node leaves the collection empty.
            IPivotMeasures.Clear()
            Dim MyNode As System.Xml.XmlNode = MyPivotQuery.SelectNode("QueryParser/PivotMeasures")
            If MyNode Is Nothing Then Return
            If MyNode.ChildNodes Is Nothing Then Return
            If MyNode.ChildNodes.Count <= 0 Then Return
            For Each TempNode As System.Xml.XmlNode In MyNode.ChildNodes
                ' Only children named with the full type name of PivotMeasure are read, and only
                ' when they have child nodes. A node that FromXmlNode rejects is skipped.
                If TempNode.Name = GetType(Cydalio.Olap.Data.PivotMeasure).ToString AndAlso TempNode.ChildNodes IsNot Nothing AndAlso TempNode.ChildNodes.Count > 0 Then
                    Dim MyPivotMeasure As Cydalio.Olap.Data.PivotMeasure = New Cydalio.Olap.Data.PivotMeasure
                    If MyPivotMeasure.FromXmlNode(TempNode) Then
                        IPivotMeasures.Add(MyPivotMeasure)
                        If MyPivotMeasure.PivotExceptions.Count > 0 Then
                            Dim MyNewCellStyle As C1.Win.C1FlexGrid.CellStyle
                            Dim MyExceptionCellStyle As C1.Win.C1FlexGrid.CellStyle
                            ' Any error while reading an exception's styles ends processing of the
                            ' remaining exceptions for this measure only. The measure itself is
                            ' already added and later measures are still parsed.
                            Try
                                For Each MyPivotException As Cydalio.Olap.Data.PivotException In MyPivotMeasure.PivotExceptions
                                    MyNewCellStyle = Me.Styles(MyPivotException.StyleName)
                                    ' The grid styles only serve to parse each style definition.
                                    ' Their format and colours are copied onto the exception, then
                                    ' both styles are removed below so they do not stay in the
                                    ' grid's style collection.
                                    MyNewCellStyle.ParseString(MyPivotException.StyleDefinition)
                                    MyPivotException.Format = MyNewCellStyle.Format
                                    MyPivotException.BackColor = MyNewCellStyle.BackColor
                                    MyPivotException.ForeColor = MyNewCellStyle.ForeColor
                                    MyExceptionCellStyle = Me.Styles(MyPivotException.ExceptionStyleName)
                                    MyExceptionCellStyle.ParseString(MyPivotException.ExceptionStyleDefinition)
                                    MyPivotException.ExceptionFormat = MyExceptionCellStyle.Format
                                    MyPivotException.ExceptionBackColor = MyExceptionCellStyle.BackColor
                                    MyPivotException.ExceptionForeColor = MyExceptionCellStyle.ForeColor
                                    ' Removal happens only after the parsed values have been
                                    ' copied, since the copy reads from these same styles.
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
#End Region

#Region "Public Properties"

        Public ReadOnly Property PivotCellNotes() As Cydalio.Olap.Data.PivotCellNotes
            Get
                ' The notes collection is created on first access, so this property never returns
                ' Nothing.
                If mvarPivotCellNotes Is Nothing Then
                    mvarPivotCellNotes = New Cydalio.Olap.Data.PivotCellNotes
                End If
                Return mvarPivotCellNotes
            End Get
        End Property

        Public ReadOnly Property PivotMeasures() As Cydalio.Olap.Data.PivotMeasures
            Get
                ' Only Excel and Summary modes expose measures. Every other mode, and a missing or
                ' empty collection, returns Nothing rather than an empty collection, so callers
                ' must test for Nothing.
                Dim MyQueryUsageMode As Cydalio.Solutions.QueryUsageMode = Me.QueryUsageMode
                Select Case MyQueryUsageMode
                    Case Cydalio.Solutions.QueryUsageMode.Excel
                        If CurrentPivotAxis Is Nothing Then
                            Return Nothing
                        End If
                        If CurrentPivotAxis.PivotMeasures Is Nothing Then
                            Return Nothing
                        End If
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
                    Case Else
                        Return Nothing
                End Select
            End Get
        End Property

#End Region

#Region "Public Functions"

        ''' <summary>
        ''' The base class does nothing here. Subclasses provide the find dialog.
        ''' </summary>
        Public Overridable Sub ShowFindDialog(ByVal MyHierarchy As Cydalio.Connectors.Olap.Hierarchy)
        End Sub

        ''' <summary>
        ''' The base class supplies no report filters and returns Nothing. Subclasses that support
        ''' report filters override this and its sibling members.
        ''' </summary>
        Public Overridable Function GetReportFilters(ByRef MyParserFilterMember As Cydalio.OlapParser.ParserFilterMember) As Cydalio.OlapParser.ParserObjects
            Return Nothing
        End Function

        Public Overridable Sub ReplaceParserFilter(ByRef MySource As Cydalio.OlapParser.ParserFilterMember, ByVal MyParserObjects As Cydalio.OlapParser.ParserObjects)
        End Sub

        Public Overridable Sub AddReportFilters(ByVal MyParserObjects As Cydalio.OlapParser.ParserObjects, Optional ByVal MyReplace As Boolean = False)
        End Sub

        Public Overridable Function GetReportFilters2(ByRef MyDataObject As Object) As Cydalio.OlapParser.ParserObjects
            Return Nothing
        End Function

        ''''' <summary>
        ''''' Return index of the pivot axis based on dataobject
        ''''' </summary>
        Public Overridable Function GetPivotAxisIndex(ByRef MyDataObject As Object) As Cydalio.Olap.Data.PivotAxisIndex
            Dim MyResult As Cydalio.Olap.Data.PivotAxisIndex
            Dim MyDataType As Boolean
            Dim MyParserBoolean As Boolean
            Dim MyCurrentHierarchy As Cydalio.Connectors.Olap.Hierarchy
            If MyDataObject Is Nothing Then
                MyResult = Cydalio.Olap.Data.PivotAxisIndex.AxisIndexUndefined
            Else
                ' Types are compared exactly with Is, so an object whose type derives from one of
                ' these classes matches no branch and yields Undefined.
                MyDataType = (MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy))
                If MyDataType Then
                    MyCurrentHierarchy = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Hierarchy)
                ElseIf (MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.Level)) Then
                    MyCurrentHierarchy = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Level).Hierarchy
                ElseIf (MyDataObject.GetType Is GetType(Cydalio.OlapParser.ParserLevel)) Then
                    ' A ParserLevel with no resolved Level cannot give a hierarchy, so it returns
                    ' Undefined at once.
                    If DirectCast(MyDataObject, Cydalio.OlapParser.ParserLevel).Level Is Nothing Then
                        Return Cydalio.Olap.Data.PivotAxisIndex.AxisIndexUndefined
                    End If
                    MyCurrentHierarchy = DirectCast(MyDataObject, Cydalio.OlapParser.ParserLevel).Level.Hierarchy
                ElseIf (MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.Member)) Then
                    MyCurrentHierarchy = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Member).Hierarchy
                ElseIf (MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.Measure)) Then
                    MyCurrentHierarchy = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Measure).Hierarchy
                ElseIf (MyDataObject.GetType Is GetType(Cydalio.Olap.Data.PivotFilter)) Then
                    MyCurrentHierarchy = DirectCast(MyDataObject, Cydalio.Olap.Data.PivotFilter).Heirarchy
                ElseIf (MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember)) Then
                    MyCurrentHierarchy = DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedMember).Hierarchy
                ElseIf (MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSet)) Then
                    MyCurrentHierarchy = DirectCast(MyDataObject, Cydalio.Connectors.Olap.CalculatedSet).Heirarchy
                Else
                    MyCurrentHierarchy = Nothing
                End If
                ' An unsupported type, or a supported object without a parent hierarchy, ends as
                ' Undefined. Only a known hierarchy is looked up in PivotAxes.
                MyParserBoolean = (MyCurrentHierarchy Is Nothing)
                If MyParserBoolean Then
                    MyResult = Cydalio.Olap.Data.PivotAxisIndex.AxisIndexUndefined
                Else
                    MyResult = PivotAxes.GetPivotAxisIndex(MyCurrentHierarchy)
                End If
            End If
            Return MyResult
        End Function

#End Region

#Region "Insert Property"
        Public ReadOnly Property FilterCaption() As String
            Get
                ' The base implementation always returns an empty caption.
                Return String.Empty
            End Get
        End Property

        Protected Overridable Sub OnInsertPropertyChanged(Optional ByVal myCheck As Boolean = True)
        End Sub

        Public ReadOnly Property IsInsertPropertyDefined() As Boolean
            Get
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
#End Region

    End Class

End Namespace
