' A FlexGrid control that lays out the details of a pivot table's selected cell. The protected
' constructor fixes the font, editing and sizing permissions, highlight and empty-area colours,
' and leaves the grid with no rows or columns. PrepareTableStyles, which is protected, rebuilds
' the header and data cell styles from the pivot table's stored style strings or from built-in
' defaults. PrepareRowAxis is an empty overridable hook for filling rows. Colours come from
' ColorSchema, which asks the hosting form for its scheme.
Imports Cydalio.Win.Controls
Imports Cydalio.Olap
Imports Cydalio.Common.Constants
Imports Cydalio.Common


Namespace Win.OLAP
    Public Class PivotTableSelectedCell
        Inherits C1.Win.C1FlexGrid.C1FlexGrid
        Implements IColorSchema

        ''' <summary>
        ''' Column positions 0 to 5 of the detail layout. They are Protected, so derived classes can
        ''' address the number, axis, value, percentage and cumulative columns by name.
        ''' </summary>
        Protected Const FIELD_NUMBER As Integer = 0
        Protected Const FIELD_X_AXIS As Integer = 1
        Protected Const FIELD_Y_AXIS As Integer = 2
        Protected Const FIELD_VALUE As Integer = 3
        Protected Const FIELD_PERCENTAGE As Integer = 4
        Protected Const FIELD_CUMULATIVE As Integer = 5

        ''' <summary>
        ''' Names of the three column styles that PrepareTableStyles creates. Each one starts as a
        ''' copy of DataStyle.
        ''' </summary>
        Protected Const DATA_CELL_STYLE_VALUE As String = "DataStyleValueCol"
        Protected Const DATA_CELL_STYLE_PERCENTAGE As String = "DataStylePercentageCol"
        Protected Const DATA_CELL_STYLE_CUMULATIVE As String = "DataStyleCumulativeCol"

        ''' <summary>
        ''' Protected, so only a derived class can create the grid.
        ''' </summary>
        Protected Sub New()
            Font = New Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)

            BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D

            GridCommon.ClearGrid(Me) ' Clears grid

            ' no adding or deleting rows, but allow editing.
            AllowAddNew = False
            AllowDelete = False
            AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
            AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
            AllowEditing = True

            HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus

            With Styles.EmptyArea
                ' The control has no parent during construction, so FindForm yields Nothing here
                ' and ColorSchema returns its gsk2007 default.
                .BackColor = SkinColorConstants.TableEmptyAreaBackColor(ColorSchema)
            End With

            With Styles.Highlight
                .Clear()
                ' An alpha of 180 out of 255 makes the highlight partly transparent, so the cell's
                ' own background still shows through the selection.
                .BackColor = Color.FromArgb(180, SystemColors.GradientInactiveCaption)
                .ForeColor = Color.Black
            End With

            SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Default

            ' Expand the last column to fit
            ExtendLastCol = True

            ' Repainting is suspended while the row and column counts and the fixed counts are all
            ' set to zero.
            BeginUpdate()
            Cols.Count = 0
            Rows.Count = 0
            Rows.Fixed = 0
            Cols.Fixed = 0
            EndUpdate()

        End Sub

        ''' <summary>
        ''' Clears the grid with the same GridCommon helper the constructor uses.
        ''' </summary>
        Public Sub Reset()
            GridCommon.ClearGrid(Me)
        End Sub

        Protected Sub PrepareTableStyles(ByVal MyPivotTable As PivotTable)

            Dim DataStyle As Cydalio.Olap.Data.PivotStyle
            Dim CellStyle As C1.Win.C1FlexGrid.CellStyle

            Dim ValueStyle As Boolean

            ' Remove the existing styles
            ValueStyle = Styles("FixedRowHeaderStyle") IsNot Nothing
            ' Each lookup-then-remove pair discards the previous definition before the Add calls
            ' below recreate it. Because of this, the method can run again for a different pivot
            ' table.
            If ValueStyle Then
                Styles.Remove("FixedRowHeaderStyle")
            End If

            ValueStyle = Styles("FixedColumnHeaderStyle") IsNot Nothing
            If ValueStyle Then
                Styles.Remove("FixedColumnHeaderStyle")
            End If

            ValueStyle = Styles("DataStyle") IsNot Nothing
            If ValueStyle Then
                Styles.Remove("DataStyle")
            End If

            ValueStyle = Styles(DATA_CELL_STYLE_VALUE) IsNot Nothing
            If ValueStyle Then
                Styles.Remove(DATA_CELL_STYLE_VALUE)
            End If

            ValueStyle = Styles(DATA_CELL_STYLE_PERCENTAGE) IsNot Nothing
            If ValueStyle Then
                Styles.Remove(DATA_CELL_STYLE_PERCENTAGE)
            End If

            ValueStyle = Styles(DATA_CELL_STYLE_CUMULATIVE) IsNot Nothing
            If ValueStyle Then
                Styles.Remove(DATA_CELL_STYLE_CUMULATIVE)
            End If

            DataStyle = Nothing
            CellStyle = Nothing

            ' Fixed Row Header Style
            DataStyle = MyPivotTable.PivotStyles("FixedRowHeaderStyle")
            ' A missing entry, a Nothing value and an empty string all lead to the built-in
            ' defaults. Any other value is passed to ParseString as a serialized style.
            ValueStyle = DataStyle Is Nothing OrElse DataStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(DataStyle.Value))

            If ValueStyle Then
                CellStyle = Styles.Add("FixedRowHeaderStyle")
                With CellStyle
                    .Font = New Font(Me.Font, FontStyle.Regular)
                    .BackColor = SystemColors.ControlLight
                    .ForeColor = SystemColors.ControlText
                    ' With the defaults, row headers are centred, column headers are left-aligned
                    ' and data cells are right-aligned.
                    .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                    .WordWrap = True
                    .Border.Color = Color.DarkGray
                    .Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                    .Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    .Border.Width = 1
                End With
            Else
                CellStyle = Styles.Add("FixedRowHeaderStyle")
                ' The stored string fully defines the style. None of the defaults set in the other
                ' branch are applied.
                CellStyle.ParseString(CStr(DataStyle.Value))
            End If

            ' Fixed Column Header Style
            DataStyle = MyPivotTable.PivotStyles("FixedColumnHeaderStyle")
            ' Same fallback rule as the row header style, applied to the column header entry.
            ValueStyle = DataStyle Is Nothing OrElse DataStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(DataStyle.Value))

            If ValueStyle Then
                CellStyle = Styles.Add("FixedColumnHeaderStyle")
                With CellStyle
                    .Font = New Font(Me.Font, FontStyle.Regular)
                    .BackColor = SystemColors.ControlLight
                    .ForeColor = SystemColors.ControlText
                    .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                    .WordWrap = True
                    .Border.Color = Color.DarkGray
                    .Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                    .Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    .Border.Width = 1
                End With
            Else
                CellStyle = Styles.Add("FixedColumnHeaderStyle")
                CellStyle.ParseString(CStr(DataStyle.Value))
            End If

            ' Data Style
            DataStyle = MyPivotTable.PivotStyles("DataStyle")
            ' Same fallback rule again for the data style. DataStyle must exist before the column
            ' styles below, because they copy it.
            ValueStyle = DataStyle Is Nothing OrElse DataStyle.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(DataStyle.Value))

            If ValueStyle Then
                CellStyle = Styles.Add("DataStyle")
                With CellStyle
                    .Font = New Font(Me.Font, FontStyle.Regular)
                    .BackColor = Color.White
                    .ForeColor = SystemColors.ControlText
                    .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                    .Border.Color = Color.LightGray
                    .Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Both
                    .Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                    .Border.Width = 1
                End With
            Else
                CellStyle = Styles.Add("DataStyle")
                CellStyle.ParseString(CStr(DataStyle.Value))
            End If

            ' Value column
            CellStyle = Styles.Add(DATA_CELL_STYLE_VALUE)
            With CellStyle
                ' MergeWith copies DataStyle's settings into the new style. The value column then
                ' fixes its type to Double and uses the standard "n" format, a number with group
                ' separators. For example, 1234.5 displays as 1,234.50 in an en-US culture.
                .MergeWith(Styles("DataStyle"))
                .DataType = GetType(Double)
                .Format = "n"
            End With

            ' Percentage column
            CellStyle = Styles.Add(DATA_CELL_STYLE_PERCENTAGE)
            ' The percentage and cumulative styles only inherit DataStyle. They set no data type
            ' or format of their own, so their text appears as stored.
            With CellStyle
                .MergeWith(Styles("DataStyle"))
            End With

            ' Cumulative column
            CellStyle = Styles.Add(DATA_CELL_STYLE_CUMULATIVE)
            With CellStyle
                .MergeWith(Styles("DataStyle"))
            End With

        End Sub

        ''' <summary>
        ''' Does nothing in this class. Derived grids override it to fill rows for the pivot table
        ''' and index they are given.
        ''' </summary>
        Public Overridable Sub PrepareRowAxis(ByVal MyTable As PivotTable, ByVal MyIndex As Integer)

        End Sub

#Region "Interface Implementations"

        ''' <summary>
        ''' Get looks for the containing form and returns that form's scheme when the form
        ''' implements IColorSchema. Otherwise, including when the control has no form, it returns
        ''' gsk2007. The value is always derived from the form, and the setter stores nothing.
        ''' </summary>
        Public Property ColorSchema() As ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
            Get
                Dim mFormX As Form
                Dim mInterface As Type
                Dim mSupported As Boolean

                mFormX = FindForm()
                mSupported = mFormX IsNot Nothing

                If mSupported Then
                    ' GetInterface returns Nothing when the form's type has no interface with this
                    ' name. In that case the CType cast below is never reached.
                    mInterface = mFormX.GetType.GetInterface(GetType(IColorSchema).Name)
                    mSupported = mInterface IsNot Nothing AndAlso mInterface.IsInterface
                End If

                If mSupported Then
                    Return CType(mFormX, IColorSchema).ColorSchema
                Else
                    Return ColorSchemaEnum.gsk2007
                End If
            End Get
            Set(ByVal value As ColorSchemaEnum)

            End Set
        End Property

#End Region

    End Class
End Namespace
