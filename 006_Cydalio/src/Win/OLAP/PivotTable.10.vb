' Applies a pivot grid's display settings: whether the first header row and column are visible,
' how many header bands stay frozen while scrolling, and whether header cells may merge. Each
' setting is stored in PivotProperties, so its getter reads it back from there. Each setter writes
' the value first and then re-applies the layout inside BeginUpdate/EndUpdate, so the grid redraws
' once. AdjustShowHide reads the settings back through the getters, so the stored value must
' already be in place when it runs.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid

Imports Cydalio.Common
Imports Cydalio.Olap
Imports Cydalio.Olap.Data



Namespace Win.OLAP
    Partial Public MustInherit Class PivotTable
        Inherits Global.C1.Win.C1FlexGrid.C1FlexGrid

        ''' <summary>
        ''' Treats FixedColCount as the number of row-field header columns and FixedRowCount as the
        ''' number of column-field header rows. It exits without changes when the grid has no rows
        ''' or columns, or when either count is zero, so it does nothing until the pivot has been
        ''' laid out.
        ''' </summary>
        Protected Sub AdjustShowHide()

            If Me.Cols.Count <= 0 Then Exit Sub
            If Me.Rows.Count <= 0 Then Exit Sub

            Dim colfields As Integer = 0
            Dim rowfields As Integer = 0

            rowfields = Me.FixedColCount
            colfields = Me.FixedRowCount

            If colfields <= 0 Then Exit Sub
            If rowfields <= 0 Then Exit Sub

            ' Column 0 is touched only when there are value fields, and row 0 only when there are
            ' row values. The Else branch uses the same conditions, so showing headers again makes
            ' visible exactly the bands that hiding would affect.
            If Not Me.ShowHeaders Then

                If Me.ValueFieldCount > 0 Then
                    If Me.Cols(0).Visible Then
                        Me.Cols(0).Visible = False
                    End If
                End If

                If Me.RowValueCount > 0 Then
                    If Me.Rows(0).Visible Then
                        Me.Rows(0).Visible = False
                    End If
                End If

            Else

                If Me.ValueFieldCount > 0 Then
                    If Not Me.Cols(0).Visible Then
                        Me.Cols(0).Visible = True
                    End If
                End If

                If Me.RowValueCount > 0 Then
                    If Not Me.Rows(0).Visible Then
                        Me.Rows(0).Visible = True
                    End If
                End If

            End If

            ' With three row fields, a True setting freezes all three header columns, while False
            ' leaves only column 0 frozen and lets the other two scroll with the data.
            If Me.ShowFixedColumns Then
                Me.Cols.Fixed = rowfields
            Else
                Me.Cols.Fixed = 1
            End If

            ' Same rule for rows: a True setting freezes every column-field header row, while
            ' False freezes only row 0.
            If Me.ShowFixedRows Then
                Me.Rows.Fixed = colfields
            Else
                Me.Rows.Fixed = 1
            End If

        End Sub

        ''' <summary>
        ''' Settings are stored in PivotProperties so they stay with the report. A missing or null property
        ''' reads as True. With no PivotProperties the getter falls through and returns False, the Boolean
        ''' default.
        ''' </summary>
        <Browsable(False)> Public Property ShowHeaders() As Boolean Implements IPivotTable.ShowHeaders
            Get
                Dim p As PivotProperty
                If Me.PivotProperties IsNot Nothing Then
                    p = Me.PivotProperties!ShowHeaders
                    Return If(p Is Nothing OrElse p.Value Is Nothing, True, CBool(p.Value))
                End If

            End Get
            Set(ByVal MyValue As Boolean)
                ' The setter assumes PivotProperties exists. The value is stored before
                ' AdjustShowHide runs because that method reads ShowHeaders back through the
                ' getter.
                Me.PivotProperties.SetProperty("ShowHeaders", GetType(Boolean), MyValue)
                Me.BeginUpdate()
                Me.AdjustShowHide()
                Me.EndUpdate()
            End Set
        End Property

        <Browsable(False)> Public Property ShowFixedRows() As Boolean Implements IPivotTable.ShowFixedRows
            Get
                Dim p As PivotProperty
                If Me.PivotProperties IsNot Nothing Then
                    p = Me.PivotProperties!ShowFixedRows
                    ' A missing value reads as False here and for ShowFixedColumns, unlike
                    ' ShowHeaders and the merging settings, which read as True.
                    Return If(p Is Nothing OrElse p.Value Is Nothing, False, CBool(p.Value))
                End If

            End Get
            Set(ByVal MyValue As Boolean)
                Me.PivotProperties.SetProperty("ShowFixedRows", GetType(Boolean), MyValue)
                Me.BeginUpdate()
                Me.AdjustShowHide()
                Me.EndUpdate()
            End Set
        End Property

        <Browsable(False)> Public Property ShowFixedColumns() As Boolean Implements IPivotTable.ShowFixedColumns
            Get
                Dim p As PivotProperty
                If Me.PivotProperties IsNot Nothing Then
                    p = Me.PivotProperties!ShowFixedColumns
                    Return If(p Is Nothing OrElse p.Value Is Nothing, False, CBool(p.Value))
                End If

            End Get
            Set(ByVal MyValue As Boolean)
                Me.PivotProperties.SetProperty("ShowFixedColumns", GetType(Boolean), MyValue)
                Me.BeginUpdate()
                Me.AdjustShowHide()
                Me.EndUpdate()
            End Set
        End Property

        <Browsable(False)> Public Property AllowMergingOnRows() As Boolean Implements IPivotTable.AllowMergingOnRows
            Get
                Dim p As PivotProperty
                If Me.PivotProperties IsNot Nothing Then
                    p = Me.PivotProperties!AllowMergingOnRows
                    Return If(p Is Nothing OrElse p.Value Is Nothing, True, CBool(p.Value))
                End If

            End Get
            Set(ByVal MyValue As Boolean)
                Dim i As Integer
                Me.PivotProperties.SetProperty("AllowMergingOnRows", GetType(Boolean), MyValue)
                Me.BeginUpdate()
                ' Copies the stored value, read back through the getter, onto each of the first
                ' FixedColCount columns, which are the row-field header columns. Any exception in
                ' the loop is discarded, so columns updated before the failure keep the new value
                ' and EndUpdate still runs.
                Try
                    For i = 0 To Me.FixedColCount - 1
                        Me.Cols(i).AllowMerging = Me.AllowMergingOnRows
                    Next
                Catch ex As Exception
                End Try
                Me.EndUpdate()
            End Set
        End Property

        <Browsable(False)> Public Property AllowMergingOnColumns() As Boolean Implements IPivotTable.AllowMergingOnColumns
            Get
                Dim p As PivotProperty
                If Me.PivotProperties IsNot Nothing Then
                    p = Me.PivotProperties!AllowMergingOnColumns
                    Return If(p Is Nothing OrElse p.Value Is Nothing, True, CBool(p.Value))
                End If

            End Get
            Set(ByVal MyValue As Boolean)
                Dim i As Integer
                Me.PivotProperties.SetProperty("AllowMergingOnColumns", GetType(Boolean), MyValue)
                Me.BeginUpdate()
                Try
                    ' Same pattern for the column-field header rows: each of the first
                    ' FixedRowCount rows gets the stored value, and any failure part way leaves
                    ' the earlier rows changed.
                    For i = 0 To Me.FixedRowCount - 1
                        Me.Rows(i).AllowMerging = Me.AllowMergingOnColumns
                    Next
                Catch ex As Exception
                End Try
                Me.EndUpdate()
            End Set
        End Property

    End Class
End Namespace
