' Holds a pivot result grid built from an XML result node. PrepareData reads the "Meta" child into
' StaticAxes as axes of hierarchies of levels, and the "Data" child into SmartColumns and
' SmartRows. Each cell's text goes through GetStaticMember, which turns it into a typed object.
' When exactly one PivotMeasure is present before PrepareData runs, each StaticCell also sets that
' measure's data type and percent flag, feeds its cell count and is reformatted, so measures must
' be filled before the data is loaded. Every collection is created on first read by its property
' getter. Clone and CreateInstance build copies that re-parent columns and rows to the new table,
' and the IPivotCommand clauses live as named entries in PivotProperties.
Imports System.Xml
Imports Cydalio.Common.Strings

Namespace Olap.Data
    ''' <summary>
    ''' A table of cells plus the axis metadata, measures, styles and properties that describe it.
    ''' </summary>
    Public Class SmartTable
        Implements IPivotCommand, ISmartTable, IPivotStyle, IPivotProperty

#Region "Variables"

        ''' <summary>
        ''' Stays empty until TableName is first read, which then fills it with a generated value.
        ''' </summary>
        Private mvarTableName As String

        ''' <summary>
        ''' Created by the SmartRows getter with this table as its owner; rows are appended by
        ''' PrepareData and by the copy methods.
        ''' </summary>
        Private mvarSmartRows As SmartRows

        ''' <summary>
        ''' Created by the SmartColumns getter with this table as its owner; it holds one empty
        ''' SmartColumn per declared data column.
        ''' </summary>
        Private mvarSmartColumns As SmartColumns

        ''' <summary>
        ''' Filled from the Meta section in document order; MeasureAxis reads entries 0 and 1 as the
        ''' column and row axes.
        ''' </summary>
        Private mvarStaticAxes As StaticAxes

        Private mvarPivotStyles As PivotStyles

        ''' <summary>
        ''' Opaque caller data; neither Clone nor CreateInstance copies it.
        ''' </summary>
        Private mvarTag As Object

        Private mvarPivotProperties As PivotProperties

        ''' <summary>
        ''' Copies receive this same reference, so the source and its clones share one data source
        ''' object.
        ''' </summary>
        Private mvarDataSource As Object

        ''' <summary>
        ''' The number of measures present when PrepareData runs chooses how the cells are handled.
        ''' </summary>
        Private mvarPivotMeasures As PivotMeasures

        ''' <summary>
        ''' Created on first read of PivotCellNotes; the copy methods leave it out, so a copy starts
        ''' with no notes.
        ''' </summary>
        Private mvarPivotCellNotes As PivotCellNotes

#End Region

#Region "Sub and Functions"

        ''' <summary>
        ''' Fills StaticAxes from the "Meta" child and SmartColumns and SmartRows from the "Data"
        ''' child. Any exception is passed on to the caller, and whatever was added before the
        ''' failure stays in place.
        ''' </summary>
        Public Sub PrepareData(ByVal MySourceNode As XmlNode)
            Try
                Dim MyNodeOfParameter As XmlNode
                Dim MyNodeOfSL As XmlNode

                Dim MyStaticLevel As StaticLevel
                Dim MyAttr As XmlAttribute

                ' Nothing, or a node without children, leaves the table unchanged.
                If MySourceNode Is Nothing Then
                    Return
                End If

                If MySourceNode.ChildNodes Is Nothing Then
                    Return
                End If

                If MySourceNode.ChildNodes.Count = 0 Then
                    Return
                End If

                ' Children are handled in document order and matched on "Meta" or "Data" in any
                ' letter case; all other children are ignored. A Return in the Data branch ends
                ' the whole sub, so a Meta node placed after a rejected Data node is never read.
                For Each MyNodeOfResult As XmlNode In MySourceNode.ChildNodes
                    If MyNodeOfResult.Name.ToUpper = "Meta".ToUpper Then
                        ' Counts only accepted axes, so indices stay consecutive. For example, an
                        ' empty StaticAxis followed by two filled ones gives indices 0 and 1.
                        Dim MyStaticAxisIndex As Integer = 0

                        For Each MyNodeOfMeta As XmlNode In MyNodeOfResult.ChildNodes
                            ' Unlike Meta and Data, this name test is case-sensitive and must
                            ' equal the class name "StaticAxis" exactly.
                            If MyNodeOfMeta.Name.Equals(GetType(StaticAxis).Name) AndAlso _
                                MyNodeOfMeta.ChildNodes IsNot Nothing AndAlso _
                                MyNodeOfMeta.ChildNodes.Count > 0 Then

                                Dim MyStaticAxis As New StaticAxis

                                MyStaticAxis.Index = MyStaticAxisIndex

                                For Each MyNodeOfStaticAxis As XmlNode In MyNodeOfMeta.ChildNodes
                                    ' Every child with content is a candidate hierarchy; it is
                                    ' kept only when it has a direct SH child whose text is not
                                    ' empty.
                                    If MyNodeOfStaticAxis.ChildNodes.Count > 0 Then
                                        Dim MyStaticHierarchy As New StaticHierarchy

                                        Dim MyNodeOfParameterSH As XmlNode = MyNodeOfStaticAxis.SelectSingleNode("SH")

                                        If MyNodeOfParameterSH IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyNodeOfParameterSH.InnerText) Then
                                            MyStaticHierarchy.ParseString(MyNodeOfParameterSH.InnerText)

                                            ' Levels are direct children named "StaticLevel". Each
                                            ' one needs an SL child with text, and any other is
                                            ' skipped without error.
                                            Dim MyStaticLevels As XmlNodeList = MyNodeOfStaticAxis.SelectNodes(GetType(StaticLevel).Name)

                                            If (MyStaticLevels IsNot Nothing) AndAlso (MyStaticLevels.Count > 0) Then
                                                For Each MyNodeOfStaticLevel As XmlNode In MyStaticLevels
                                                    If MyNodeOfStaticLevel.ChildNodes.Count > 0 Then
                                                        MyNodeOfSL = MyNodeOfStaticLevel.SelectSingleNode("SL")

                                                        If MyNodeOfSL IsNot Nothing AndAlso Not String.IsNullOrEmpty(MyNodeOfSL.InnerText) Then
                                                            MyStaticLevel = New StaticLevel

                                                            MyStaticLevel.ParseString(MyNodeOfSL.InnerText)

                                                            MyStaticHierarchy.StaticLevels.Add(MyStaticLevel)
                                                        End If
                                                    End If
                                                Next
                                            End If

                                            ' The hierarchy is kept even when none of its levels
                                            ' qualified.
                                            MyStaticAxis.StaticHierarchies.Add(MyStaticHierarchy)
                                        End If

                                    End If
                                Next

                                ' The axis is kept even when none of its children produced a
                                ' hierarchy.
                                Me.StaticAxes.Add(MyStaticAxis)

                                MyStaticAxisIndex += 1
                            End If
                        Next
                    ElseIf MyNodeOfResult.Name.ToUpper = "Data".ToUpper Then
                        ' R gives the row count and C the column count. A missing attribute leaves
                        ' 0, and text that is not an integer makes XmlConvert.ToInt32 throw a
                        ' FormatException that reaches the caller.
                        Dim MyNumberOfRows As Integer = 0
                        Dim MyNumberOfColumns As Integer = 0

                        If (MyNodeOfResult.Attributes IsNot Nothing) AndAlso (MyNodeOfResult.Attributes.Count > 0) Then
                            For Each MyAttr In MyNodeOfResult.Attributes
                                If MyAttr.Name.Equals("R") Then
                                    MyNumberOfRows = XmlConvert.ToInt32(MyAttr.Value)
                                ElseIf MyAttr.Name.Equals("C") Then
                                    MyNumberOfColumns = XmlConvert.ToInt32(MyAttr.Value)
                                End If
                            Next
                        End If

                        ' A zero or negative size stops the whole sub, not just this branch.
                        If MyNumberOfRows <= 0 Then
                            Return
                        End If

                        If MyNumberOfColumns <= 0 Then
                            Return
                        End If

                        ' Columns and rows are appended to any already present, while the cell
                        ' writes below index rows from 0, so the fill assumes the table starts
                        ' empty.
                        For i As Integer = 1 To MyNumberOfColumns
                            Dim tmpSmartColumn As New SmartColumn

                            Me.SmartColumns.Add(tmpSmartColumn)
                        Next

                        For i As Integer = 1 To MyNumberOfRows
                            ' One slot per column, indices 0 to C-1, all Nothing until filled.
                            ' With R=2 and C=3 this adds three columns and two rows of three empty
                            ' slots.
                            Dim tmpValues(MyNumberOfColumns - 1) As Object

                            Me.SmartRows.Add(tmpValues)
                        Next

                        ' j advances for every child of the Data node, not only for R elements,
                        ' and k does the same for every child of a row. Any other child therefore
                        ' shifts later cells, and the R and C attributes must cover every position
                        ' reached.
                        Dim j As Integer = 0 'Data Index
                        Dim k As Integer = 0 'Column Index
                        Dim MyMeasureCount As Integer = 0

                        ' Measures must already be set on the table by this point; the three
                        ' branches below differ only in how many there are.
                        MyMeasureCount = Me.PivotMeasures.Count()

                        ' With no measures, each cell is stored exactly as GetStaticMember returns
                        ' it.
                        If MyMeasureCount = 0 Then
                            For Each MyNodeOfParameter In MyNodeOfResult.ChildNodes
                                If MyNodeOfParameter.Name.Equals("R") AndAlso _
                                    MyNodeOfParameter.ChildNodes IsNot Nothing AndAlso MyNodeOfParameter.ChildNodes.Count > 0 Then
                                    k = 0

                                    For Each MyCell As XmlNode In MyNodeOfParameter.ChildNodes
                                        If MyCell.Name.Equals("C") AndAlso _
                                            MyCell.ChildNodes IsNot Nothing AndAlso MyCell.ChildNodes.Count > 0 Then
                                            ' The first child's Value is the cell text only when
                                            ' that child is a text node. An element child has no
                                            ' Value, so the cell becomes a StaticEmptyArea.
                                            Me.SmartRows(j)(k) = Me.GetStaticMember(MyCell.ChildNodes.Item(0).Value)
                                        End If

                                        k = k + 1
                                    Next
                                End If

                                j = j + 1
                            Next
                        ElseIf MyMeasureCount = 1 Then
                            Dim MyPivotMeasure As PivotMeasure = Me.PivotMeasures(0)
                            Dim MyStaticCell As StaticCell
                            Dim MyCellValue As Object

                            For Each MyNodeOfParameter In MyNodeOfResult.ChildNodes
                                If MyNodeOfParameter.Name.Equals("R") AndAlso _
                                    MyNodeOfParameter.ChildNodes IsNot Nothing AndAlso MyNodeOfParameter.ChildNodes.Count > 0 Then
                                    k = 0

                                    For Each MyCell As XmlNode In MyNodeOfParameter.ChildNodes
                                        If MyCell.Name.Equals("C") AndAlso _
                                            MyCell.ChildNodes IsNot Nothing AndAlso MyCell.ChildNodes.Count > 0 Then
                                            MyCellValue = Me.GetStaticMember(MyCell.ChildNodes.Item(0).Value)

                                            ' An exact type test, so values of other types,
                                            ' including StaticEmptyArea, are stored without
                                            ' touching the measure.
                                            If (MyCellValue IsNot Nothing) AndAlso (MyCellValue.GetType() Is GetType(StaticCell)) Then
                                                MyStaticCell = CType(MyCellValue, StaticCell)

                                                ' Runs before the formatting below, so DataType
                                                ' comes from the raw value rather than the formatted
                                                ' string. Because each cell overwrites DataType, the
                                                ' last StaticCell read decides it.
                                                Call Me.PrepareMeasureDataType(MyStaticCell, MyPivotMeasure)

                                                ' Once any cell's formatted value ends in "%" after
                                                ' trimming, IsPercent turns on and is never turned
                                                ' off here. For example, an FV of "12.5 %" sets it.
                                                If Not MyPivotMeasure.IsPercent AndAlso Not String.IsNullOrEmpty(MyStaticCell.FV) Then
                                                    If MyStaticCell.FV.Trim().EndsWith("%") Then
                                                        MyPivotMeasure.IsPercent = True
                                                    End If
                                                End If

                                                If Not String.IsNullOrEmpty(MyPivotMeasure.FormatString2) Then
                                                    ' VA is replaced by the formatted string, so later
                                                    ' readers of this cell see text rather than a
                                                    ' number.
                                                    MyStaticCell.VA = Format(MyStaticCell.VA, MyPivotMeasure.FormatString2)
                                                End If
                                            End If

                                            Me.SmartRows(j)(k) = MyCellValue
                                        End If

                                        k = k + 1
                                    Next
                                End If

                                j = j + 1
                            Next
                        ElseIf MyMeasureCount > 1 Then
                            For Each MyNodeOfParameter In MyNodeOfResult.ChildNodes
                                If MyNodeOfParameter.Name.Equals("R") AndAlso _
                                    MyNodeOfParameter.ChildNodes IsNot Nothing AndAlso MyNodeOfParameter.ChildNodes.Count > 0 Then
                                    k = 0

                                    For Each MyCell As XmlNode In MyNodeOfParameter.ChildNodes
                                        If MyCell.Name.Equals("C") AndAlso _
                                            MyCell.ChildNodes IsNot Nothing AndAlso MyCell.ChildNodes.Count > 0 Then
                                            Me.SmartRows(j)(k) = Me.GetStaticMember(MyCell.ChildNodes.Item(0).Value)
                                        End If

                                        k = k + 1
                                    Next
                                End If

                                j = j + 1
                            Next
                        End If
                    End If
                Next
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Works through its effects on MyMeasure; PrepareData ignores the return value. VA must
        ''' not be Nothing, because each Case calls VA.GetType() and a NullReferenceException would
        ''' propagate out of PrepareData.
        ''' </summary>
        Private Function PrepareMeasureDataType(ByRef MyCell As StaticCell, ByRef MyMeasure As PivotMeasure) As System.Data.DbType
            ' The first Case that is True wins. Each test matches the exact runtime type of VA, so
            ' only that one type sets DataType.
            Select Case True
                Case MyCell.VA.GetType() Is GetType(Boolean)
                    ' Boolean, String, DateTime and Guid values set the data type but are never
                    ' counted.
                    MyMeasure.DataType = DbType.Boolean

                Case MyCell.VA.GetType() Is GetType(String)
                    MyMeasure.DataType = DbType.String

                Case MyCell.VA.GetType() Is GetType(Double)
                    MyMeasure.DataType = DbType.Double

                    If IsNumeric(MyCell.VA) Then
                        ' Each numeric value is widened to Double before it is passed on to the
                        ' measure's count.
                        MyMeasure.IncreaseCellCount(CDbl(MyCell.VA))
                    End If

                Case MyCell.VA.GetType() Is GetType(Decimal)
                    MyMeasure.DataType = DbType.Decimal

                    If IsNumeric(MyCell.VA) Then
                        MyMeasure.IncreaseCellCount(CDbl(MyCell.VA))
                    End If

                Case MyCell.VA.GetType() Is GetType(Single)
                    MyMeasure.DataType = DbType.Single

                    If IsNumeric(MyCell.VA) Then
                        MyMeasure.IncreaseCellCount(CDbl(MyCell.VA))
                    End If

                Case MyCell.VA.GetType() Is GetType(Short)
                    MyMeasure.DataType = DbType.Int16

                    If IsNumeric(MyCell.VA) Then
                        MyMeasure.IncreaseCellCount(CDbl(MyCell.VA))
                    End If

                Case MyCell.VA.GetType() Is GetType(Integer)
                    MyMeasure.DataType = DbType.Int32

                    If IsNumeric(MyCell.VA) Then
                        MyMeasure.IncreaseCellCount(CDbl(MyCell.VA))
                    End If

                Case MyCell.VA.GetType() Is GetType(Long)
                    MyMeasure.DataType = DbType.Int64

                    If IsNumeric(MyCell.VA) Then
                        MyMeasure.IncreaseCellCount(CDbl(MyCell.VA))
                    End If

                Case MyCell.VA.GetType() Is GetType(UShort)
                    MyMeasure.DataType = DbType.UInt16

                    If IsNumeric(MyCell.VA) Then
                        MyMeasure.IncreaseCellCount(CDbl(MyCell.VA))
                    End If

                Case MyCell.VA.GetType() Is GetType(UInteger)
                    MyMeasure.DataType = DbType.UInt32

                    If IsNumeric(MyCell.VA) Then
                        MyMeasure.IncreaseCellCount(CDbl(MyCell.VA))
                    End If

                Case MyCell.VA.GetType() Is GetType(ULong)
                    MyMeasure.DataType = DbType.UInt64

                    If IsNumeric(MyCell.VA) Then
                        MyMeasure.IncreaseCellCount(CDbl(MyCell.VA))
                    End If

                Case MyCell.VA.GetType() Is GetType(Byte)
                    MyMeasure.DataType = DbType.Byte

                    If IsNumeric(MyCell.VA) Then
                        MyMeasure.IncreaseCellCount(CDbl(MyCell.VA))
                    End If

                Case MyCell.VA.GetType() Is GetType(SByte)
                    MyMeasure.DataType = DbType.SByte

                    If IsNumeric(MyCell.VA) Then
                        MyMeasure.IncreaseCellCount(CDbl(MyCell.VA))
                    End If

                Case MyCell.VA.GetType() Is GetType(DateTime)
                    MyMeasure.DataType = DbType.DateTime

                Case MyCell.VA.GetType() Is GetType(Guid)
                    MyMeasure.DataType = DbType.Guid

                ' For any other type DataType keeps its previous value, but a value that IsNumeric
                ' accepts is still counted. This covers numeric text held in a type not listed
                ' above.
                Case Else
                    If IsNumeric(MyCell.VA) Then
                        MyMeasure.IncreaseCellCount(CDbl(MyCell.VA))
                    End If
            End Select
        End Function

        ''' <summary>
        ''' Builds a copy of MySource by the same steps as Clone, and MySource must not be Nothing.
        ''' Axes and measures are copied only when they are non-empty, and are otherwise recreated
        ''' empty on first read. TableName, Tag and PivotCellNotes are not carried over, so the copy
        ''' generates its own name.
        ''' </summary>
        Public Shared Function CreateInstance(ByVal MySource As SmartTable) As SmartTable
            Dim result As New SmartTable()

            If MySource.StaticAxes.Count() > 0 Then
                ' Clone returns an Object, so it is cast back to the collection type.
                result.mvarStaticAxes = CType(MySource.StaticAxes.Clone(), StaticAxes)
            End If

            If MySource.PivotMeasures.Count() > 0 Then
                result.mvarPivotMeasures = CType(MySource.PivotMeasures.Clone(), PivotMeasures)
            End If

            ' The data source reference is shared, not cloned.
            result.mvarDataSource = MySource.DataSource

            If MySource.PivotStyles.Count() > 0 Then
                For Each tmpStyle As PivotStyle In MySource.PivotStyles
                    result.PivotStyles.Add(tmpStyle.Clone())
                Next
            End If

            If MySource.PivotProperties.Count() > 0 Then
                For Each tmpProperty As PivotProperty In MySource.PivotProperties
                    result.PivotProperties.Add(tmpProperty.Clone())
                Next
            End If

            ' Each column and row is cloned with the new table passed in as its owner, so the
            ' copies belong to result rather than MySource.
            For Each tmpColumn As SmartColumn In MySource.SmartColumns
                result.SmartColumns.Add(tmpColumn.Clone(result))
            Next

            For Each tmpRow As SmartRow In MySource.SmartRows
                result.SmartRows.Add(tmpRow.Clone(result))
            Next

            Return result
        End Function

        ''' <summary>
        ''' Has the same body as CreateInstance with Me as the source, so any change to what is
        ''' copied has to be made in both places.
        ''' </summary>
        Public Function Clone() As SmartTable
            Dim result As New SmartTable()

            If Me.StaticAxes.Count() > 0 Then
                result.mvarStaticAxes = CType(Me.StaticAxes.Clone(), StaticAxes)
            End If

            If Me.PivotMeasures.Count() > 0 Then
                result.mvarPivotMeasures = CType(Me.PivotMeasures.Clone(), PivotMeasures)
            End If

            result.mvarDataSource = Me.DataSource

            If Me.PivotStyles.Count() > 0 Then
                For Each tmpStyle As PivotStyle In Me.PivotStyles
                    result.PivotStyles.Add(tmpStyle.Clone())
                Next
            End If

            If Me.PivotProperties.Count() > 0 Then
                For Each tmpProperty As PivotProperty In Me.PivotProperties
                    result.PivotProperties.Add(tmpProperty.Clone())
                Next
            End If

            For Each tmpColumn As SmartColumn In Me.SmartColumns
                result.SmartColumns.Add(tmpColumn.Clone(result))
            Next

            For Each tmpRow As SmartRow In Me.SmartRows
                result.SmartRows.Add(tmpRow.Clone(result))
            Next

            Return result
        End Function

        ''' <summary>
        ''' Cell text is a "|" separated list of parts. The first part starting with "TP:" whose
        ''' code is recognised decides the object type, and the whole string, not just that part,
        ''' goes to ParseString. For example, "a|TP:TC|b" gives a StaticCell parsed from
        ''' "a|TP:TC|b".
        ''' </summary>
        Private Function GetStaticMember(ByVal MyString As String) As Object
            Dim MyResults() As String
            Dim MyType As String

            Dim MyStaticLevel As StaticLevel
            Dim MyStaticHierarchy As StaticHierarchy
            Dim MyStaticMember As StaticMember
            Dim MyStaticCell As StaticCell

            ' PrepareData passes Nothing for element children, so this also covers cells with no
            ' text.
            If String.IsNullOrEmpty(MyString) Then
                Return New StaticEmptyArea()
            End If

            MyResults = MyString.Split(New Char() {"|"c})

            If MyResults Is Nothing Then
                Return New StaticEmptyArea()
            End If

            If MyResults.Length <= 0 Then
                Return New StaticEmptyArea()
            End If

            For Each MyPart As String In MyResults
                If Not String.IsNullOrEmpty(MyPart) AndAlso MyPart.StartsWith("TP:") Then
                    ' Mid is 1-based, so starting at position 4 drops the "TP:" prefix, and the
                    ' oversized length is clipped to what remains. "TP:RSM" yields "RSM".
                    MyType = Mid(MyPart, Len("TP:") + 1, Len(MyPart))

                    ' Codes match case-sensitively. An unknown code does not stop the scan, which
                    ' goes on to later "TP:" parts.
                    Select Case MyType
                        Case "TL"
                            MyStaticLevel = New StaticLevel()

                            MyStaticLevel.ParseString(MyString)

                            Return MyStaticLevel
                        Case "SH"
                            MyStaticHierarchy = New StaticHierarchy()

                            MyStaticHierarchy.ParseString(MyString)

                            Return MyStaticHierarchy
                        ' Column and row members both become a StaticMember, so their orientation
                        ' is not kept in the type chosen here.
                        Case "CSM", "RSM"
                            MyStaticMember = New StaticMember()

                            MyStaticMember.ParseString(MyString)

                            Return MyStaticMember
                        Case "TC"
                            MyStaticCell = New StaticCell()

                            MyStaticCell.ParseString(MyString)

                            Return MyStaticCell
                    End Select
                End If
            Next

            ' The result is never Nothing, so every cell written by PrepareData holds an object.
            Return New StaticEmptyArea()
        End Function

#End Region

#Region "Properties"

        ''' <summary>
        ''' Created on first read and bound to this table, so callers always receive a collection.
        ''' </summary>
        Public ReadOnly Property SmartColumns() As SmartColumns Implements ISmartTable.SmartColumns
            Get
                If mvarSmartColumns Is Nothing Then
                    mvarSmartColumns = New SmartColumns(Me)
                End If

                Return mvarSmartColumns
            End Get
        End Property

        Public ReadOnly Property SmartRows() As SmartRows Implements ISmartTable.SmartRows
            Get
                If mvarSmartRows Is Nothing Then
                    mvarSmartRows = New SmartRows(Me)
                End If

                Return mvarSmartRows
            End Get
        End Property

        ''' <summary>
        ''' Nothing or an empty value is replaced on read by a name from GuidHelper and stored, so
        ''' later reads return the same name. Setting it to empty makes the next read generate a
        ''' fresh one.
        ''' </summary>
        Public Property TableName() As String Implements ISmartTable.TableName
            Get
                If String.IsNullOrEmpty(mvarTableName) Then
                    mvarTableName = GuidHelper.GetGUID(False, True)
                End If

                Return mvarTableName
            End Get
            Set(ByVal value As String)
                mvarTableName = value
            End Set
        End Property

        Public Property Tag() As Object Implements ISmartTable.Tag
            Get
                Return mvarTag
            End Get
            Set(ByVal value As Object)
                mvarTag = value
            End Set
        End Property

        ''' <summary>
        ''' Created empty on first read and filled by PrepareData.
        ''' </summary>
        Public ReadOnly Property StaticAxes() As StaticAxes Implements ISmartTable.StaticAxes
            Get
                If mvarStaticAxes Is Nothing Then
                    mvarStaticAxes = New StaticAxes()
                End If

                Return mvarStaticAxes
            End Get
        End Property

        Public ReadOnly Property PivotStyles() As PivotStyles Implements IPivotStyle.PivotStyles
            Get
                If mvarPivotStyles Is Nothing Then
                    mvarPivotStyles = New PivotStyles()
                End If

                Return mvarPivotStyles
            End Get
        End Property

        ''' <summary>
        ''' Axis 0 is checked before axis 1, so a "[Measures]" hierarchy on axis 0 gives the column
        ''' axis even when axis 1 also has one. With neither, the measures count as a filter. The
        ''' prefix test is case-sensitive and reads each hierarchy's UN.
        ''' </summary>
        Public ReadOnly Property MeasureAxis() As PivotAxisIndex
            Get
                If Me.StaticAxes.Count() > 0 AndAlso Me.StaticAxes(0).StaticHierarchies.Count > 0 Then
                    For Each MySH As StaticHierarchy In Me.StaticAxes(0).StaticHierarchies
                        If MySH.UN.StartsWith("[Measures]") Then
                            Return PivotAxisIndex.AxisIndexColumn
                        End If
                    Next
                End If

                If Me.StaticAxes.Count() > 1 AndAlso Me.StaticAxes(1).StaticHierarchies.Count > 0 Then
                    For Each MySH As StaticHierarchy In Me.StaticAxes(1).StaticHierarchies
                        If MySH.UN.StartsWith("[Measures]") Then
                            Return PivotAxisIndex.AxisIndexRow
                        End If
                    Next
                End If

                Return PivotAxisIndex.AxisIndexFilter
            End Get
        End Property

        ''' <summary>
        ''' Has no interface mapping. It has to be filled before PrepareData for the one-measure
        ''' handling to apply.
        ''' </summary>
        Public ReadOnly Property PivotMeasures() As PivotMeasures
            Get
                If mvarPivotMeasures Is Nothing Then
                    mvarPivotMeasures = New PivotMeasures()
                End If

                Return mvarPivotMeasures
            End Get
        End Property

        Public ReadOnly Property PivotProperties() As PivotProperties Implements IPivotProperty.PivotProperties
            Get
                If mvarPivotProperties Is Nothing Then
                    mvarPivotProperties = New PivotProperties()
                End If

                Return mvarPivotProperties
            End Get
        End Property

        ''' <summary>
        ''' This class only copies the reference into clones and never reads it otherwise.
        ''' </summary>
        Public Property DataSource() As Object
            Get
                Return mvarDataSource
            End Get
            Set(ByVal value As Object)
                mvarDataSource = value
            End Set
        End Property

        ''' <summary>
        ''' With a single measure, that measure is returned for any cell. With several, the rows are
        ''' scanned in order for a StaticMember in MyColumn whose UN starts with "[Measures]". The
        ''' first such UN that is also a key in PivotMeasures gives the result, so the choice
        ''' depends on the column's member cells.
        ''' </summary>
        Public Function GetPivotMeasure(ByVal MyRow As Integer, ByVal MyColumn As Integer) As PivotMeasure
            Dim MyResult As PivotMeasure = Nothing
            Dim MyCheck As Object

            If Me.PivotMeasures() Is Nothing Then
                Return MyResult
            End If

            If Me.PivotMeasures.Count() <= 0 Then
                Return MyResult
            End If

            If Me.PivotMeasures.Count() = 1 Then
                Return Me.PivotMeasures.Item(0)
            End If

            For Each MySmartRow As SmartRow In Me.SmartRows
                MyCheck = MySmartRow(MyColumn)

                If MyCheck IsNot Nothing AndAlso MyCheck.GetType() Is GetType(StaticMember) Then
                    If Not String.IsNullOrEmpty(CType(MyCheck, StaticMember).UN) Then
                        If CType(MyCheck, StaticMember).UN.StartsWith("[Measures]") Then
                            ' A UN with no matching measure gives Nothing, and the scan continues
                            ' with the next row.
                            MyResult = Me.PivotMeasures(CType(MyCheck, StaticMember).UN)

                            If MyResult IsNot Nothing Then
                                Return MyResult
                            End If
                        End If
                    End If
                End If
            Next

            ' Nothing when no row in the column names a known measure.
            Return MyResult
        End Function

#End Region


#Region "IPivotCommand Interface"

        ''' <summary>
        ''' Each clause is kept as a String entry in PivotProperties under the property's own name.
        ''' A missing entry or a Nothing value reads as String.Empty, and because they are
        ''' properties, the clauses travel with PivotProperties into clones.
        ''' </summary>
        Public Property CellPropertiesClause() As String Implements IPivotCommand.CellPropertiesClause
            Get
                Dim myProperty As PivotProperty = Me.PivotProperties("CellPropertiesClause")
                Dim valueIsEmpty As Boolean

                If (myProperty Is Nothing) OrElse (myProperty.Value() Is Nothing) Then
                    valueIsEmpty = True
                Else
                    valueIsEmpty = False
                End If

                If valueIsEmpty Then
                    Return String.Empty
                Else
                    ' A stored value that is not a String goes through VB's CType conversion.
                    Return CType(myProperty.Value(), String)
                End If
            End Get
            Set(ByVal value As String)
                ' The key passed to SetProperty must match the key read by the getter, or stored
                ' values will not be found.
                Me.PivotProperties().SetProperty("CellPropertiesClause", GetType(String), value)
            End Set
        End Property

        ''' <summary>
        ''' Same storage rule as CellPropertiesClause, under the key "CurrentMdx".
        ''' </summary>
        Public Property CurrentMdx() As String Implements IPivotCommand.CurrentMdx
            Get
                Dim myProperty As PivotProperty = Me.PivotProperties("CurrentMdx")
                Dim valueIsEmpty As Boolean

                If (myProperty Is Nothing) OrElse (myProperty.Value() Is Nothing) Then
                    valueIsEmpty = True
                Else
                    valueIsEmpty = False
                End If

                If valueIsEmpty Then
                    Return String.Empty
                Else
                    Return CType(myProperty.Value(), String)
                End If
            End Get
            Set(ByVal value As String)
                Me.PivotProperties().SetProperty("CurrentMdx", GetType(String), value)
            End Set
        End Property

        ''' <summary>
        ''' Same storage rule as CellPropertiesClause, under the key "FromClause".
        ''' </summary>
        Public Property FromClause() As String Implements IPivotCommand.FromClause
            Get
                Dim myProperty As PivotProperty = Me.PivotProperties("FromClause")
                Dim valueIsEmpty As Boolean

                If myProperty Is Nothing OrElse (myProperty.Value() Is Nothing) Then
                    valueIsEmpty = True
                Else
                    valueIsEmpty = False
                End If

                If valueIsEmpty Then
                    Return String.Empty
                Else
                    Return CType(myProperty.Value(), String)
                End If
            End Get
            Set(ByVal value As String)
                Me.PivotProperties().SetProperty("FromClause", GetType(String), value)
            End Set
        End Property

        ''' <summary>
        ''' The key keeps the property's spelling "OrginalMdx". Changing it in only one of the
        ''' getter or setter would hide values already stored.
        ''' </summary>
        Public Property OrginalMdx() As String Implements IPivotCommand.OrginalMdx
            Get
                Dim MyResult As String
                Dim myProperty As PivotProperty
                Dim valueIsEmpty As Boolean

                myProperty = Me.PivotProperties("OrginalMdx")

                If (myProperty Is Nothing) OrElse (myProperty.Value() Is Nothing) Then
                    valueIsEmpty = True
                Else
                    valueIsEmpty = False
                End If

                If valueIsEmpty Then
                    MyResult = String.Empty
                Else
                    MyResult = CType(myProperty.Value(), String)
                End If

                Return MyResult
            End Get
            Set(ByVal value As String)
                Me.PivotProperties().SetProperty("OrginalMdx", GetType(String), value)
            End Set
        End Property

        ''' <summary>
        ''' Same storage rule as CellPropertiesClause, under the key "SelectClause".
        ''' </summary>
        Public Property SelectClause() As String Implements IPivotCommand.SelectClause
            Get
                Dim myProperty As PivotProperty
                Dim valueIsEmpty As Boolean

                myProperty = Me.PivotProperties("SelectClause")

                If (myProperty Is Nothing) OrElse (myProperty.Value() Is Nothing) Then
                    valueIsEmpty = True
                Else
                    valueIsEmpty = False
                End If

                If valueIsEmpty Then
                    Return String.Empty
                Else
                    Return CType(myProperty.Value(), String)
                End If
            End Get
            Set(ByVal value As String)
                Me.PivotProperties().SetProperty("SelectClause", GetType(String), value)
            End Set
        End Property

        ''' <summary>
        ''' Same storage rule as CellPropertiesClause, under the key "WhereClause".
        ''' </summary>
        Public Property WhereClause() As String Implements IPivotCommand.WhereClause
            Get
                Dim myProperty As PivotProperty = Me.PivotProperties("WhereClause")
                Dim valueIsEmpty As Boolean

                If (myProperty Is Nothing) OrElse (myProperty.Value() Is Nothing) Then
                    valueIsEmpty = True
                Else
                    valueIsEmpty = False
                End If

                If valueIsEmpty Then
                    Return String.Empty
                Else
                    Return CType(myProperty.Value(), String)
                End If
            End Get
            Set(ByVal value As String)
                Me.PivotProperties().SetProperty("WhereClause", GetType(String), value)
            End Set
        End Property

        ''' <summary>
        ''' Same storage rule as CellPropertiesClause, under the key "WithClause".
        ''' </summary>
        Public Property WithClause() As String Implements IPivotCommand.WithClause
            Get
                Dim myProperty As PivotProperty
                Dim valueIsEmpty As Boolean

                myProperty = Me.PivotProperties("WithClause")

                If (myProperty Is Nothing) OrElse (myProperty.Value() Is Nothing) Then
                    valueIsEmpty = True
                Else
                    valueIsEmpty = False
                End If

                If valueIsEmpty Then
                    Return String.Empty
                Else
                    Return CType(myProperty.Value(), String)
                End If
            End Get
            Set(ByVal value As String)
                Me.PivotProperties().SetProperty("WithClause", GetType(String), value)
            End Set
        End Property

#End Region

#Region "PivotCellNotes"

        ''' <summary>
        ''' Created on first read. Since the copy methods skip it, notes added here stay with this
        ''' instance only.
        ''' </summary>
        Public ReadOnly Property PivotCellNotes() As PivotCellNotes
            Get
                Dim checkNull As Boolean

                checkNull = mvarPivotCellNotes Is Nothing

                If checkNull Then
                    mvarPivotCellNotes = New PivotCellNotes
                End If

                Return mvarPivotCellNotes
            End Get
        End Property

#End Region

    End Class
End Namespace
