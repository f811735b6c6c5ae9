' Part of an abstract pivot grid built on the C1FlexGrid control. It creates the cell-notes
' collection on first use and maps an OLAP or parser object to the pivot axis that holds its
' hierarchy. It also declares overridable hooks for report filters, the find dialog and
' insert-property changes; here these do nothing or return Nothing, so derived grids supply the
' behaviour. The axis lookup reduces each supported object to a Hierarchy and asks
' ParserBuilder.IsItemPresent for the axis index.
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
#End Region

#Region "Public Properties"

        Public ReadOnly Property PivotCellNotes() As Cydalio.Olap.Data.PivotCellNotes
            Get
                ' The collection is created on first read, so this property never returns Nothing.
                ' Later reads return the same instance for as long as the field is unchanged.
                If mvarPivotCellNotes Is Nothing Then
                    mvarPivotCellNotes = New Cydalio.Olap.Data.PivotCellNotes
                End If
                Return mvarPivotCellNotes
            End Get
        End Property

#End Region

#Region "Public Functions"

        Public Overridable Sub ShowFindDialog(ByVal MyHierarchy As Cydalio.Connectors.Olap.Hierarchy)
        End Sub

        ''' <summary>
        ''' The base version returns Nothing. Callers must handle Nothing as well as a populated
        ''' ParserObjects, because a derived grid may not override this.
        ''' </summary>
        Public Overridable Function GetReportFilters(ByRef MyParserFilterMember As Cydalio.OlapParser.ParserFilterMember) As Cydalio.OlapParser.ParserObjects
            Return Nothing
        End Function

        ''' <summary>
        ''' This does nothing in the base class. MySource is ByRef, so an override can replace the
        ''' caller's filter member as well as its contents.
        ''' </summary>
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
            ' A missing object cannot belong to any axis, so the result is undefined without any
            ' type checks.
            If MyDataObject Is Nothing Then
                MyResult = Cydalio.Olap.Data.PivotAxisIndex.AxisIndexUndefined
            Else
                ' Types are compared exactly with GetType Is. An instance of a subclass of any
                ' listed type therefore falls through to the Else branch and yields
                ' AxisIndexUndefined.
                MyDataType = (MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy))
                If MyDataType Then
                    MyCurrentHierarchy = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Hierarchy)
                ElseIf (MyDataObject.GetType Is GetType(Cydalio.Connectors.Olap.Level)) Then
                    MyCurrentHierarchy = DirectCast(MyDataObject, Cydalio.Connectors.Olap.Level).Hierarchy
                ElseIf (MyDataObject.GetType Is GetType(Cydalio.OlapParser.ParserLevel)) Then
                    ' A ParserLevel whose Level is not set returns early, because reading
                    ' Hierarchy from a Nothing Level would throw.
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
                    ' Unsupported objects land here and end up undefined. For example, a plain
                    ' String reaches this branch.
                    MyCurrentHierarchy = Nothing
                End If
                MyParserBoolean = (MyCurrentHierarchy Is Nothing)
                If MyParserBoolean Then
                    MyResult = Cydalio.Olap.Data.PivotAxisIndex.AxisIndexUndefined
                Else
                    ' The resolved hierarchy decides the axis. For example, a Member and its Level
                    ' resolve to the same Hierarchy, so both get the same axis index.
                    MyResult = ParserBuilder.IsItemPresent(MyCurrentHierarchy)
                End If
            End If
            Return MyResult
        End Function

#End Region

#Region "Insert Property"
        ''' <summary>
        ''' This always returns an empty string and is not overridable, so derived grids cannot
        ''' change the caption through it.
        ''' </summary>
        Public ReadOnly Property FilterCaption() As String
            Get
                Return String.Empty
            End Get
        End Property

        ''' <summary>
        ''' This hook has no base behaviour. When a caller omits myCheck, it defaults to True.
        ''' </summary>
        Protected Overridable Sub OnInsertPropertyChanged(Optional ByVal myCheck As Boolean = True)
        End Sub

#End Region

    End Class

End Namespace
