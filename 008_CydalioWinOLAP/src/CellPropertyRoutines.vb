' Reads ADOMD.NET cell properties for display and for measure setup. Both GetCellPropertyToDisplay
' overloads pick a property name in a fixed order: FORMATTED_VALUE, then VALUE, then the first
' property the cell has. That name can then be passed to the two-argument GetCellOriginalValue or
' GetCellFormattedOriginalValue. GetCellValue builds display text straight from the cell's
' FormattedValue or Value. PrepareMeasureDataType maps a cell value's runtime type onto a measure.
' Every member is Shared and no state is kept between calls.
Imports Microsoft.AnalysisServices.AdomdClient

Public Class CellPropertyRoutines

    ''' <summary>
    ''' Tests for a property by indexing the collection by name, so any exception during the lookup
    ''' counts as "not present". Err.Clear also resets the VB Err object so later On Error code does
    ''' not see a stale error.
    ''' </summary>
    Public Shared Function DoesCellContainProperty(ByVal CellToCheck As Cell, ByVal PropertyName As String) As Boolean

        Try
            ' The looked-up object is discarded; only whether the indexer throws matters.
            Dim TempObject As Object = CellToCheck.CellProperties(PropertyName)
            DoesCellContainProperty = True

        Catch ex As Exception
            DoesCellContainProperty = False
            Err.Clear()
        End Try

    End Function

    ''' <summary>
    ''' Uses two full passes instead of one so that FORMATTED_VALUE wins wherever it appears. For
    ''' properties [CELL_ORDINAL, VALUE], the first pass finds nothing, the second returns "VALUE",
    ''' and [CELL_ORDINAL, FORMAT_STRING] returns "CELL_ORDINAL". A Nothing cell or an empty
    ''' collection yields "FORMATTED_VALUE". String.Equals here is ordinal and case-sensitive, so
    ''' "formatted_value" would not match.
    ''' </summary>
    Public Shared Function GetCellPropertyToDisplay(ByVal MyCell As Cell) As String
        Dim MyCellProperty As CellProperty
        Dim MyEnumerator As CellPropertyCollection.Enumerator
        Dim MyValueEnumerator As CellPropertyCollection.Enumerator
        Dim CellPropertyToDisplayFound As Boolean

        If MyCell Is Nothing Then
            GetCellPropertyToDisplay = "FORMATTED_VALUE"

        ElseIf MyCell.CellProperties.Count = 0 Then
            GetCellPropertyToDisplay = "FORMATTED_VALUE"

        ElseIf MyCell.CellProperties.Count > 0 Then
            MyEnumerator = MyCell.CellProperties.GetEnumerator()

            Do While MyEnumerator.MoveNext

                MyCellProperty = CType(MyEnumerator.Current, CellProperty)

                ' Check if cell contains a formatted value
                CellPropertyToDisplayFound = (MyCellProperty.Name.Equals("FORMATTED_VALUE"))

                If (CellPropertyToDisplayFound) Then
                    GetCellPropertyToDisplay = "FORMATTED_VALUE"
                    Exit Function
                End If

            Loop

            ' A new enumerator is needed because the first loop left the previous one at the end
            ' of the collection.
            MyValueEnumerator = MyCell.CellProperties.GetEnumerator()

            Do While MyValueEnumerator.MoveNext

                MyCellProperty = CType(MyValueEnumerator.Current, CellProperty)

                ' Check if cell contains a value
                CellPropertyToDisplayFound = (MyCellProperty.Name.Equals("VALUE"))

                If (CellPropertyToDisplayFound) Then
                    GetCellPropertyToDisplay = "VALUE"
                    Exit Function
                End If

            Loop

            ' Reached only when neither preferred name exists, and Count > 0 guarantees that index
            ' 0 is valid.
            GetCellPropertyToDisplay = CStr(MyCell.CellProperties(0).Name)

        Else
            GetCellPropertyToDisplay = "FORMATTED_VALUE"

        End If

    End Function

    ''' <summary>
    ''' Applies the same preference order as the Cell overload, but uses DoesCellContainProperty
    ''' lookups rather than enumeration, and only on cell 0 of the cellset. Any exception, for
    ''' example from a Nothing cellset, falls back to "FORMATTED_VALUE", so callers always get a
    ''' name.
    ''' </summary>
    Public Shared Function GetCellPropertyToDisplay(ByVal CellsetToDisplay As CellSet) As String
        Dim CurrentCell As Cell
        Dim boolResult As Boolean

        Try
            'We only examine first cell because we dont know if next cell empty or not so properties for the next cell are not available
            CurrentCell = CellsetToDisplay(0)

            boolResult = CurrentCell.CellProperties.Count = 0
            If boolResult Then
                GetCellPropertyToDisplay = "FORMATTED_VALUE"
            Else
                boolResult = DoesCellContainProperty(CurrentCell, "FORMATTED_VALUE")
                If boolResult Then
                    GetCellPropertyToDisplay = "FORMATTED_VALUE"
                Else
                    boolResult = DoesCellContainProperty(CurrentCell, "VALUE")
                    If boolResult Then
                        GetCellPropertyToDisplay = "VALUE"
                    Else
                        GetCellPropertyToDisplay = CStr(CurrentCell.CellProperties(0).Name)
                    End If
                End If
            End If

        Catch ex As Exception

            GetCellPropertyToDisplay = "FORMATTED_VALUE"

        End Try

    End Function


    ''' <summary>
    ''' Returns FormattedValue when the server supplied one. Otherwise it formats Value according to
    ''' its exact runtime type (Is compares Type objects, so only these exact types match). Numeric
    ''' types other than Byte and SByte use the "n" format, which groups digits and shows two
    ''' decimals in the current culture. For example, an Integer 1234 becomes "1,234.00" under
    ''' en-US. A Nothing cell or a Nothing value gives String.Empty.
    ''' </summary>
    Public Shared Function GetCellValue(ByVal MyCell As Cell, ByVal MyCellPropertyToDisplay As String) As String
        Dim myDoubleVar As Double
        Dim myDecimalVar As Decimal
        Dim myFloatVar As Single
        Dim myShortVar As Short
        Dim myIntegerVar As Integer
        Dim myLongVar As Long
        Dim myUshortVar As UShort
        Dim myUintegerVar As UInteger
        Dim myULongVar As ULong
        Dim myByteVar As Byte
        Dim mySByteVar As SByte
        Dim myDateTimeVar As DateTime
        Dim myGuidVar As Guid
        Dim myBooleanVar As Boolean

        If MyCell Is Nothing Then
            GetCellValue = String.Empty

        ElseIf Not MyCell.FormattedValue Is Nothing Then
            GetCellValue = MyCell.FormattedValue

        ElseIf Not MyCell.Value Is Nothing Then
            ' Select Case True runs the first Case whose condition evaluates to True, so the order
            ' of the type checks decides which branch wins.
            Select Case True
                Case MyCell.Value.GetType Is GetType(Boolean)
                    myBooleanVar = CBool(MyCell.Value)
                    GetCellValue = myBooleanVar.ToString()

                Case MyCell.Value.GetType Is GetType(Global.System.String)
                    GetCellValue = CStr(MyCell.Value)

                Case MyCell.Value.GetType Is GetType(Double)
                    myDoubleVar = CDbl(MyCell.Value)
                    GetCellValue = myDoubleVar.ToString("n")

                Case MyCell.Value.GetType Is GetType(Decimal)
                    myDecimalVar = CDec(MyCell.Value)
                    GetCellValue = myDecimalVar.ToString("n")

                Case MyCell.Value.GetType Is GetType(Single)
                    myFloatVar = CSng(MyCell.Value)
                    GetCellValue = myFloatVar.ToString("n")

                Case MyCell.Value.GetType Is GetType(Short)
                    myShortVar = CShort(MyCell.Value)
                    GetCellValue = myShortVar.ToString("n")

                Case MyCell.Value.GetType Is GetType(Integer)
                    myIntegerVar = CInt(MyCell.Value)
                    GetCellValue = myIntegerVar.ToString("n")

                Case MyCell.Value.GetType Is GetType(Long)
                    myLongVar = CLng(MyCell.Value)
                    GetCellValue = myLongVar.ToString("n")

                Case MyCell.Value.GetType Is GetType(UShort)
                    myUshortVar = CUShort(MyCell.Value)
                    GetCellValue = myUshortVar.ToString("n")

                Case MyCell.Value.GetType Is GetType(UInteger)
                    myUintegerVar = CUInt(MyCell.Value)
                    GetCellValue = myUintegerVar.ToString("n")

                Case MyCell.Value.GetType Is GetType(ULong)
                    myULongVar = CULng(MyCell.Value)
                    GetCellValue = myULongVar.ToString("n")

                Case MyCell.Value.GetType Is GetType(Byte)
                    myByteVar = CByte(MyCell.Value)
                    GetCellValue = myByteVar.ToString()

                Case MyCell.Value.GetType Is GetType(SByte)
                    mySByteVar = CSByte(MyCell.Value)
                    GetCellValue = mySByteVar.ToString()

                Case MyCell.Value.GetType Is GetType(DateTime)
                    myDateTimeVar = CDate(MyCell.Value)
                    GetCellValue = myDateTimeVar.ToString()

                Case MyCell.Value.GetType Is GetType(Guid)
                    myGuidVar = CType(MyCell.Value, Guid)
                    GetCellValue = myGuidVar.ToString()

                Case Else
                    ' Any other type that IsNumeric accepts is converted to Double and formatted
                    ' like the numeric cases. Anything else yields String.Empty rather than an
                    ' exception.
                    If IsNumeric(MyCell.Value) Then
                        myDoubleVar = CDbl(MyCell.Value)
                        GetCellValue = myDoubleVar.ToString("n")
                    Else
                        GetCellValue = String.Empty
                    End If

            End Select

        Else
            GetCellValue = String.Empty

        End If

    End Function

    ''' <summary>
    ''' Returns the raw value of the named property, or Nothing when the cell has no properties or
    ''' the value is DBNull. The name is not checked first, so an absent name raises whatever the
    ''' collection indexer throws. CurrentCell must not be Nothing. The property is looked up twice:
    ''' once for the DBNull test and once to return it.
    ''' </summary>
    Public Shared Function GetCellOriginalValue(ByVal CurrentCell As Cell, ByVal CellPropertyToDisplay As String) As Object
        Dim BooleanPropertyToDisplay As Boolean
        Dim BooleanNonEmptyBehavior As Boolean

        BooleanPropertyToDisplay = CurrentCell.CellProperties.Count > 0
        If BooleanPropertyToDisplay Then
            BooleanNonEmptyBehavior = Not IsDBNull(CurrentCell.CellProperties(CellPropertyToDisplay).Value)
            If BooleanNonEmptyBehavior Then
                GetCellOriginalValue = CurrentCell.CellProperties(CellPropertyToDisplay).Value
            Else
                GetCellOriginalValue = Nothing
            End If
        Else
            GetCellOriginalValue = Nothing
        End If

    End Function

    ''' <summary>
    ''' Always reads VALUE. Any failure, including a Nothing cell or a missing property, returns the
    ''' string "#ERR" instead of throwing. Callers must therefore be ready for a String marker where
    ''' they expect a value.
    ''' </summary>
    Public Shared Function GetCellOriginalValue(ByVal CurrentCell As Cell) As Object
        Try
            GetCellOriginalValue = CurrentCell.CellProperties("VALUE").Value

        Catch ex As Exception
            GetCellOriginalValue = "#ERR"

        End Try

    End Function

    ''' <summary>
    ''' Uses the same logic as the two-argument GetCellOriginalValue. The CellPropertyToDisplay
    ''' argument alone decides which property comes back, so passing "VALUE" here returns the
    ''' unformatted value.
    ''' </summary>
    Public Shared Function GetCellFormattedOriginalValue(ByVal CurrentCell As Cell, ByVal CellPropertyToDisplay As String) As Object
        Dim BooleanPropertyToDisplay As Boolean
        Dim BooleanNonEmptyBehavior As Boolean

        BooleanPropertyToDisplay = CurrentCell.CellProperties.Count > 0
        If BooleanPropertyToDisplay Then
            BooleanNonEmptyBehavior = Not IsDBNull(CurrentCell.CellProperties(CellPropertyToDisplay).Value)
            If BooleanNonEmptyBehavior Then
                GetCellFormattedOriginalValue = CurrentCell.CellProperties(CellPropertyToDisplay).Value
            Else
                GetCellFormattedOriginalValue = Nothing
            End If
        Else
            GetCellFormattedOriginalValue = Nothing
        End If

    End Function

    ''' <summary>
    ''' Reads FORMATTED_VALUE. Like the one-argument GetCellOriginalValue, it reports any failure as
    ''' the string "#ERR".
    ''' </summary>
    Public Shared Function GetCellFormattedOriginalValue(ByVal CurrentCell As Cell) As Object
        Try
            GetCellFormattedOriginalValue = CurrentCell.CellProperties("FORMATTED_VALUE").Value

        Catch ex As Exception
            GetCellFormattedOriginalValue = "#ERR"

        End Try

    End Function

    ''' <summary>
    ''' Enumerates the cell's properties and dispatches on each name against the standard OLE DB for
    ''' OLAP cell property names. The guard skips a Nothing cell, a Nothing collection and an empty
    ''' collection. A name outside the listed cases matches no Case and is passed over.
    ''' </summary>
    Public Shared Sub ExtractCellProperty(ByVal MyCell As Cell)
        Dim MyCellProperty As CellProperty
        Dim MyEnumerator As CellPropertyCollection.Enumerator
        Dim MyCellPropertyName As String

        If Not MyCell Is Nothing AndAlso Not MyCell.CellProperties Is Nothing AndAlso MyCell.CellProperties.Count > 0 Then
            MyEnumerator = MyCell.CellProperties.GetEnumerator()

            Do While MyEnumerator.MoveNext
                MyCellProperty = CType(MyEnumerator.Current, CellProperty)
                MyCellPropertyName = CStr(MyCellProperty.Name)

                Select Case MyCellPropertyName
                    Case "VALUE"

                    Case "FORMATTED_VALUE"

                    Case "CELL_ORDINAL"

                    Case "FORMAT_STRING"

                    Case "SOLVE_ORDER"

                    Case "CELL_EVALUATION_LIST"

                    Case "NON_EMPTY_BEHAVIOR"

                    Case "BACK_COLOR"

                    Case "FORE_COLOR"

                    Case "FONT_NAME"

                    Case "FONT_SIZE"

                    Case "FONT_FLAGS"

                End Select
            Loop

        End If

    End Sub

    ''' <summary>
    ''' Sets MyMeasure.DataType from the exact runtime type of MyCell.Value, then returns that
    ''' DataType. MyCell.Value must not be Nothing, because GetType is called on it in every Case.
    ''' For numeric types, the value is also converted to Double and passed to IncreaseCellCount.
    ''' For example, an Integer 42 sets DbType.Int32 and calls IncreaseCellCount(42.0). Boolean,
    ''' String, DateTime and Guid set the type without that call.
    ''' </summary>
    Public Shared Function PrepareMeasureDataType(ByRef MyCell As Cell, ByRef MyMeasure As Cydalio.Olap.Data.PivotMeasure) As System.Data.DbType

        Select Case True
            Case MyCell.Value.GetType Is GetType(Boolean)
                MyMeasure.DataType = DbType.Boolean

            Case MyCell.Value.GetType Is GetType(Global.System.String)
                MyMeasure.DataType = DbType.String

            Case MyCell.Value.GetType Is GetType(Double)
                MyMeasure.DataType = DbType.Double
                If IsNumeric(MyCell.Value) Then
                    MyMeasure.IncreaseCellCount(CDbl(MyCell.Value))
                End If

            Case MyCell.Value.GetType Is GetType(Decimal)
                MyMeasure.DataType = DbType.Decimal
                If IsNumeric(MyCell.Value) Then
                    MyMeasure.IncreaseCellCount(CDbl(MyCell.Value))
                End If

            Case MyCell.Value.GetType Is GetType(Single)
                MyMeasure.DataType = DbType.Single
                If IsNumeric(MyCell.Value) Then
                    MyMeasure.IncreaseCellCount(CDbl(MyCell.Value))
                End If

            Case MyCell.Value.GetType Is GetType(Short)
                MyMeasure.DataType = DbType.Int16
                If IsNumeric(MyCell.Value) Then
                    MyMeasure.IncreaseCellCount(CDbl(MyCell.Value))
                End If

            Case MyCell.Value.GetType Is GetType(Integer)
                MyMeasure.DataType = DbType.Int32
                If IsNumeric(MyCell.Value) Then
                    MyMeasure.IncreaseCellCount(CDbl(MyCell.Value))
                End If

            Case MyCell.Value.GetType Is GetType(Long)
                MyMeasure.DataType = DbType.Int64
                If IsNumeric(MyCell.Value) Then
                    MyMeasure.IncreaseCellCount(CDbl(MyCell.Value))
                End If

            Case MyCell.Value.GetType Is GetType(UShort)
                MyMeasure.DataType = DbType.UInt16
                If IsNumeric(MyCell.Value) Then
                    MyMeasure.IncreaseCellCount(CDbl(MyCell.Value))
                End If

            Case MyCell.Value.GetType Is GetType(UInteger)
                MyMeasure.DataType = DbType.UInt32
                If IsNumeric(MyCell.Value) Then
                    MyMeasure.IncreaseCellCount(CDbl(MyCell.Value))
                End If

            Case MyCell.Value.GetType Is GetType(ULong)
                MyMeasure.DataType = DbType.UInt64
                If IsNumeric(MyCell.Value) Then
                    ' A ULong beyond 2^53 loses precision when converted with CDbl, so the value
                    ' counted may differ slightly from the cell's.
                    MyMeasure.IncreaseCellCount(CDbl(MyCell.Value))
                End If

            Case MyCell.Value.GetType Is GetType(Byte)
                MyMeasure.DataType = DbType.Byte
                If IsNumeric(MyCell.Value) Then
                    MyMeasure.IncreaseCellCount(CDbl(MyCell.Value))
                End If

            Case MyCell.Value.GetType Is GetType(SByte)
                MyMeasure.DataType = DbType.SByte
                If IsNumeric(MyCell.Value) Then
                    MyMeasure.IncreaseCellCount(CDbl(MyCell.Value))
                End If

            Case MyCell.Value.GetType Is GetType(DateTime)
                MyMeasure.DataType = DbType.DateTime

            Case MyCell.Value.GetType Is GetType(Guid)
                MyMeasure.DataType = DbType.Guid

            ' An unmatched type leaves DataType as it was before the call, but a numeric value is
            ' still passed to IncreaseCellCount.
            Case Else
                If IsNumeric(MyCell.Value) Then
                    MyMeasure.IncreaseCellCount(CDbl(MyCell.Value))
                End If

        End Select

        ' Returns whatever DataType the measure now holds. After the Case Else branch, that is the
        ' type set by an earlier call or the measure's initial value.
        PrepareMeasureDataType = MyMeasure.DataType

    End Function

End Class
