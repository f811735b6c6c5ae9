' Builds a read-only grid control on top of C1FlexGrid that also implements IColorSchema. The
' constructor sets the font and border and calls InitialiseDisplay. It then sets the segmentation
' mode to Simple and applies the editing, resizing, merging and highlight settings. Last, it
' empties the grid inside one update batch.
Imports Cydalio.Win.Controls
Imports Cydalio.Common.Analysis
Imports Cydalio.ClearView.Components
Imports Cydalio.Common
Imports Cydalio.Common.Maths
Imports System.Drawing
Imports System.ComponentModel
Imports Cydalio.Win.OLAP
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Common.Svr

Partial Public Class SegmentationTableSource
    Inherits C1.Win.C1FlexGrid.C1FlexGrid
    Implements Cydalio.Common.IColorSchema

    ''' <summary>
    ''' InitialiseDisplay runs before the constructor sets this to Simple, so any read of it there
    ''' sees the value before that assignment.
    ''' </summary>
    Dim mvarSegmentationType As SegmentationEnum

    'Fields
    Private Const FIELD_SUBTOTAL As Integer = 0
    ''' <summary>
    ''' With FIELD_SUBTOTAL at 0, these constants give five distinct consecutive positions, 0 to 4.
    ''' </summary>
    Private Const FIELD_SEGMENT As Integer = 1
    Private Const FIELD_NAME As Integer = 2
    Private Const FIELD_VALUE As Integer = 3
    Private Const FIELD_PERCENTAGE As Integer = 4

    Public Sub New()
        MyBase.New()

        Me.Font = New Font("Tahoma", 8.0!, FontStyle.Regular, GraphicsUnit.Point)
        Me.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D

        InitialiseDisplay()

        mvarSegmentationType = SegmentationEnum.Simple

        Me.AllowEditing = False
        Me.AllowDelete = False
        Me.AllowResizing = AllowResizingEnum.Both
        Me.AllowSorting = AllowSortingEnum.None
        Me.AllowMerging = AllowMergingEnum.Free
        Me.ExtendLastCol = True
        Me.HighLight = HighLightEnum.WithFocus
        Me.Styles.EmptyArea.BackColor = ControlPaint.Light(Me.BackColor)
        Me.Styles.Highlight.Clear()
        ' An alpha of 180 out of 255 makes the selection highlight partly see-through over the
        ' cell background.
        Me.Styles.Highlight.BackColor = Color.FromArgb(180, SystemColors.Highlight)
        Me.Styles.Highlight.ForeColor = SystemColors.HighlightText
        Me.SelectionMode = SelectionModeEnum.Default
        Me.AutoResize = True

        ' Repainting is held off while every row and column count, fixed or not, is set to zero,
        ' so the grid starts empty.
        Me.BeginUpdate()
        Me.Cols.Count = 0
        Me.Rows.Count = 0
        Me.Rows.Fixed = 0
        Me.Cols.Fixed = 0
        Me.EndUpdate()

    End Sub



End Class
