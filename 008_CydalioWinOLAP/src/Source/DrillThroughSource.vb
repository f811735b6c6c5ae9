' Shows drill-through data in a read-only C1FlexGrid whose five named cell styles (row header,
' column header, their "Line" variants, and data) are rebuilt from serialized strings kept in a
' lazily created PivotStyles collection. The constructor sets the font and grid behaviour, assigns
' the Modern schema straight to the field, builds the styles, then adjusts the schema and leaves
' the grid with no rows or columns. Changing ColorSchema rebuilds the styles and then runs the
' shared GridCommon schema routines. PrepareTableStyles reads Me.Font for its defaults, so the
' font must be set before it runs.
Imports System.ComponentModel
Imports System.Drawing.Printing

Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports C1.Win.C1FlexGrid.Util


Namespace Source
    Public Class DrillThroughSource
        Inherits C1.Win.C1FlexGrid.C1FlexGrid
        Implements Cydalio.Common.IColorSchema
        Implements IPivotStyle

        Private mvarPivotStyles As PivotStyles
        ''' <summary>
        ''' Created on first access, so PrepareTableStyles can read and write style entries even if
        ''' nothing was ever assigned; the same instance is then reused for the life of the control.
        ''' </summary>
        Public ReadOnly Property PivotStyles() As PivotStyles Implements IPivotStyle.PivotStyles
            Get
                If mvarPivotStyles Is Nothing Then
                    mvarPivotStyles = New PivotStyles()
                End If
                Return mvarPivotStyles
            End Get
        End Property

        ''' <summary>
        ''' Callers outside the class can also run this, and it can run many times: each call drops
        ''' the five named styles and creates them again from stored strings or from defaults.
        ''' </summary>
        Friend Sub PrepareTableStyles()
            ' Removing the existing styles first means the Add calls below start from new styles,
            ' shaped only by the defaults or by the stored strings.
            If Me.Styles("FixedRowHeaderStyle") IsNot Nothing Then Me.Styles.Remove("FixedRowHeaderStyle")
            If Me.Styles("FixedColumnHeaderStyle") IsNot Nothing Then Me.Styles.Remove("FixedColumnHeaderStyle")
            If Me.Styles("DataStyle") IsNot Nothing Then Me.Styles.Remove("DataStyle")
            If Me.Styles("FixedRowHeaderStyleLine") IsNot Nothing Then Me.Styles.Remove("FixedRowHeaderStyleLine")
            If Me.Styles("FixedColumnHeaderStyleLine") IsNot Nothing Then Me.Styles.Remove("FixedColumnHeaderStyleLine")

            Dim sValue As PivotStyle = Nothing
            Dim sMyStyle As C1.Win.C1FlexGrid.CellStyle = Nothing

            sValue = PivotStyles.Item("FixedRowHeaderStyle")
            ' Defaults are used when the entry is missing or holds no text; otherwise the stored
            ' string wins, so the hard-coded defaults apply only until a value has been saved.
            If sValue Is Nothing OrElse sValue.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(sValue.Value)) Then
                sMyStyle = Me.Styles.Add("FixedRowHeaderStyle")
                sMyStyle.Font = New System.Drawing.Font(Me.Font, FontStyle.Regular)
                sMyStyle.BackColor = SystemColors.ControlLight
                sMyStyle.ForeColor = SystemColors.ControlText
                sMyStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                sMyStyle.WordWrap = True
                sMyStyle.Border.Color = Color.DarkGray
                sMyStyle.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Horizontal
                sMyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                sMyStyle.Border.Width = 1
                ' Writing the built style back as a string means later calls take the Else branch
                ' and parse it, so the first defaults persist across rebuilds, including schema
                ' changes.
                PivotStyles.SetProperty("FixedRowHeaderStyle", GetType(String), sMyStyle.BuildString())
            Else
                sMyStyle = Me.Styles.Add("FixedRowHeaderStyle")
                ' ParseString replaces the default settings of the new style with whatever the
                ' stored string describes.
                sMyStyle.ParseString(CStr(sValue.Value))
            End If

            ' The "Line" variants differ from the plain header styles only in their default
            ' background and border colours.
            sValue = PivotStyles.Item("FixedRowHeaderStyleLine")
            If sValue Is Nothing OrElse sValue.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(sValue.Value)) Then
                sMyStyle = Me.Styles.Add("FixedRowHeaderStyleLine")
                sMyStyle.Font = New System.Drawing.Font(Me.Font, FontStyle.Regular)
                sMyStyle.BackColor = Color.FromArgb(234, 239, 247)
                sMyStyle.ForeColor = SystemColors.ControlText
                sMyStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                sMyStyle.WordWrap = True
                sMyStyle.Border.Color = Color.FromArgb(152, 186, 230)
                sMyStyle.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Horizontal
                sMyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                sMyStyle.Border.Width = 1
                PivotStyles.SetProperty("FixedRowHeaderStyleLine", GetType(String), sMyStyle.BuildString())
            Else
                sMyStyle = Me.Styles.Add("FixedRowHeaderStyleLine")
                sMyStyle.ParseString(CStr(sValue.Value))
            End If

            sValue = PivotStyles.Item("FixedColumnHeaderStyle")
            If sValue Is Nothing OrElse sValue.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(sValue.Value)) Then
                sMyStyle = Me.Styles.Add("FixedColumnHeaderStyle")
                sMyStyle.Font = New System.Drawing.Font(Me.Font, FontStyle.Regular)
                sMyStyle.BackColor = SystemColors.ControlLight
                sMyStyle.ForeColor = SystemColors.ControlText
                ' Unlike the row header defaults, column header text defaults to left alignment.
                sMyStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.LeftCenter
                sMyStyle.WordWrap = True
                sMyStyle.Border.Color = Color.DarkGray
                sMyStyle.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Horizontal
                sMyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                sMyStyle.Border.Width = 1
                PivotStyles.SetProperty("FixedColumnHeaderStyle", GetType(String), sMyStyle.BuildString())
            Else
                sMyStyle = Me.Styles.Add("FixedColumnHeaderStyle")
                sMyStyle.ParseString(CStr(sValue.Value))
            End If

            sValue = PivotStyles.Item("FixedColumnHeaderStyleLine")
            If sValue Is Nothing OrElse sValue.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(sValue.Value)) Then
                sMyStyle = Me.Styles.Add("FixedColumnHeaderStyleLine")
                sMyStyle.Font = New System.Drawing.Font(Me.Font, FontStyle.Regular)
                sMyStyle.BackColor = Color.FromArgb(234, 239, 247)
                sMyStyle.ForeColor = SystemColors.ControlText
                sMyStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
                sMyStyle.WordWrap = True
                sMyStyle.Border.Color = Color.FromArgb(152, 186, 230)
                sMyStyle.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Horizontal
                sMyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                sMyStyle.Border.Width = 1
                PivotStyles.SetProperty("FixedColumnHeaderStyleLine", GetType(String), sMyStyle.BuildString())
            Else
                sMyStyle = Me.Styles.Add("FixedColumnHeaderStyleLine")
                sMyStyle.ParseString(CStr(sValue.Value))
            End If

            ' Necessary to control property changes by coder, because
            '  if value in cell styles, these properties will not change
            sValue = PivotStyles.Item("DataStyle")
            ' The default data style is right-aligned with a white background and does not set
            ' WordWrap, unlike the four header styles.
            If sValue Is Nothing OrElse sValue.Value Is Nothing OrElse String.IsNullOrEmpty(CStr(sValue.Value)) Then
                sMyStyle = Me.Styles.Add("DataStyle")
                sMyStyle.Font = New System.Drawing.Font(Me.Font, FontStyle.Regular)
                sMyStyle.BackColor = Color.White
                sMyStyle.ForeColor = SystemColors.ControlText
                sMyStyle.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                sMyStyle.Border.Color = Color.LightGray
                sMyStyle.Border.Direction = C1.Win.C1FlexGrid.BorderDirEnum.Horizontal
                sMyStyle.Border.Style = C1.Win.C1FlexGrid.BorderStyleEnum.Flat
                sMyStyle.Border.Width = 1
                PivotStyles.SetProperty("DataStyle", GetType(String), sMyStyle.BuildString())
            Else
                sMyStyle = Me.Styles.Add("DataStyle")
                sMyStyle.ParseString(CStr(sValue.Value))
            End If
        End Sub

        ''' <summary>
        ''' Runs the same shared clearing routine that the constructor calls before it configures
        ''' the grid.
        ''' </summary>
        Public Sub ResetMe()
            Cydalio.Win.OLAP.GridCommon.ClearGrid(Me)
        End Sub

        ''' <summary>
        ''' Protected, so subclasses can assign it directly without starting the rebuild in the
        ''' setter, as the constructor does.
        ''' </summary>
        Protected mvarColorSchema As ColorSchemaEnum
        Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
            Get
                Return mvarColorSchema
            End Get
            Set(ByVal MyValue As ColorSchemaEnum)
                ' Assigning the current value returns at once, so styles are not rebuilt and the
                ' GridCommon routines are not run again.
                If mvarColorSchema.Equals(MyValue) Then Exit Property
                mvarColorSchema = MyValue

                ' The styles are rebuilt before SetColorSchema and AdjustColorSchema, so both
                ' routines see the freshly created named styles.
                PrepareTableStyles()
                Cydalio.Win.OLAP.GridCommon.SetColorSchema(Me, Me)
                Cydalio.Win.OLAP.GridCommon.AdjustColorSchema(Me, Me)
            End Set
        End Property

        Public Sub New()
            MyBase.New()
            ' Set before PrepareTableStyles, so every default style font is derived from 8-point
            ' Tahoma.
            Font = New Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)
            With Me
                .BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.None
                Cydalio.Win.OLAP.GridCommon.ClearGrid(Me)

                .AllowAddNew = False
                .AllowDelete = False
                ' Adding, deleting, sorting and editing are turned off, but dropping, filtering,
                ' resizing and free merging stay on.
                .AllowDrop = True
                .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
                .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
                .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Free
                .AllowEditing = False
                .AllowFiltering = True

                .HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus

                ' empty grid done.
                ' set basic styles for selection and so on
                .Styles.EmptyArea.BackColor = Color.FromArgb(234, 241, 250)
                .Styles.Highlight.Clear()
                ' An alpha of 180 out of 255 makes the highlight partly transparent over the
                ' caption colour.
                .Styles.Highlight.BackColor = Color.FromArgb(180, SystemColors.GradientInactiveCaption)
                .Styles.Highlight.ForeColor = Color.Black
                .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Default

                ' Set style
                mvarColorSchema = ColorSchemaEnum.Modern
                ' The schema field was set directly above, so SetColorSchema is not called during
                ' construction; only AdjustColorSchema runs after the styles are built.
                PrepareTableStyles()
                Cydalio.Win.OLAP.GridCommon.AdjustColorSchema(Me, Me)

                ' BeginUpdate and EndUpdate group the count changes into one update, leaving a
                ' grid with no rows, columns or fixed header areas.
                .BeginUpdate()
                .Cols.Count = 0
                .Rows.Count = 0
                .Rows.Fixed = 0
                .Cols.Fixed = 0
                .EndUpdate()
            End With

        End Sub

    End Class
End Namespace
