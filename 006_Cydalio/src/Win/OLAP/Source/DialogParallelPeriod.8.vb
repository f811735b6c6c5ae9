' Manages the filter grid of the parallel-period dialog, routes Enter and Escape to the OK and
' Cancel handlers, and maps the color schema to and from the ribbon form's visual style. In the
' grid, row 0 is a header and column 0 holds 1-based row numbers. Both filter handlers reset the
' enabled state of the Add, Remove and Clear labels, then call UpdateFilters before
' UpdateOKButton, so the OK button reflects the new set of filters.
Option Explicit On
Option Strict On

Imports Cydalio.Solutions.MDX
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Win
Imports Cydalio.Win.Controls
Imports Cydalio.OLAPServer.OLAPInterface

Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart

Namespace Win.OLAP.Source
Partial Public Class DialogParallelPeriod
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema


    Private Sub OnButtonClearAllFilters(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelClearAllFilters.Click

        ' A count of 1 keeps only the header row, so every filter is dropped. Add is re-enabled
        ' because zero filters is below the limit.
        HostFlexGrid1.C1FlexGrid.Rows.Count = 1
        LabelAddFilter.Enabled = True
        LabelRemoveFilter.Enabled = False
        LabelClearAllFilters.Enabled = False

        Me.UpdateFilters()
        Me.UpdateOKButton()

    End Sub


    Private Sub OnButtonRemoveFilter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelRemoveFilter.Click

        Dim iRow As Integer
        Dim F As C1FlexGrid
        Dim bCurrentFocusOnGridFilters As Boolean

        F = HostFlexGrid1.C1FlexGrid

        ' Row 0 is the header, so a current row above 0 means a filter row is selected. With only
        ' the header present, nothing is removed.
        bCurrentFocusOnGridFilters = (F.Row > 0)
        If bCurrentFocusOnGridFilters = True Then
            F.RemoveItem(F.Row)
            F.Focus()
            ' After removal the grid moves its current row. If a filter row is still current, the
            ' selection is set to column 1.
            bCurrentFocusOnGridFilters = (F.Row > 0)
            If bCurrentFocusOnGridFilters = True Then
                F.Col = 1
                F.ColSel = 1
            End If
        End If

        ' Renumbers column 0 so the labels stay consecutive. For example, removing row 2 of 3
        ' leaves rows labelled 1 and 2.
        For iRow = 1 To F.Rows.Count - 1
            F(iRow, 0) = CStr(iRow)
        Next iRow

        F = Nothing

        ' Rows.Count minus the header row is the number of filters. Add stays enabled only while
        ' that number is below MAX_FILTER_CONDITIONS.
        LabelAddFilter.Enabled = ((HostFlexGrid1.C1FlexGrid.Rows.Count - 1) < MAX_FILTER_CONDITIONS)
        LabelRemoveFilter.Enabled = (HostFlexGrid1.C1FlexGrid.Rows.Count > 1)
        LabelClearAllFilters.Enabled = (HostFlexGrid1.C1FlexGrid.Rows.Count > 1)

        Me.UpdateFilters()
        Me.UpdateOKButton()

    End Sub


    Private Sub OnFormKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Dim KeyWasPressed As Keys
        Dim EnterWasPressed As Boolean
        Dim ActionIsAllowed As Boolean


        KeyWasPressed = e.KeyCode
        EnterWasPressed = (KeyWasPressed = Keys.Enter)

        If EnterWasPressed = True Then

            ' Enter runs OK only when the OK button is enabled, so the keyboard obeys the same
            ' rule as the button.
            ActionIsAllowed = Me.ButtonOK.Enabled
            If ActionIsAllowed = True Then
                Me.OnButtonOkClick(Nothing, EventArgs.Empty)
            End If

        Else

            ' Escape always cancels, and any other key does nothing.
            ActionIsAllowed = (KeyWasPressed = Keys.Escape)
            If ActionIsAllowed = True Then
                Me.OnButtonCancelClick(Nothing, EventArgs.Empty)
            End If

        End If

    End Sub


    Property ColorSchema As Constants.ColorSchemaEnum Implements Common.IColorSchema.ColorSchema
        Set(ByVal MyValue As Constants.ColorSchemaEnum)

            ' Each schema maps to a numeric VisualStyle value. A schema not listed here leaves the
            ' style unchanged.
            Select Case MyValue

                Case Constants.ColorSchemaEnum.Red
                    Me.VisualStyle = CType(0, C1.Win.C1Ribbon.VisualStyle)
                Case Constants.ColorSchemaEnum.Green
                    Me.VisualStyle = CType(4, C1.Win.C1Ribbon.VisualStyle)
                Case Constants.ColorSchemaEnum.Blue
                    Me.VisualStyle = CType(1, C1.Win.C1Ribbon.VisualStyle)
                Case Constants.ColorSchemaEnum.Violet
                    Me.VisualStyle = CType(3, C1.Win.C1Ribbon.VisualStyle)
                Case Constants.ColorSchemaEnum.Orange
                    Me.VisualStyle = CType(5, C1.Win.C1Ribbon.VisualStyle)
                Case Constants.ColorSchemaEnum.Yellow
                    Me.VisualStyle = CType(2, C1.Win.C1Ribbon.VisualStyle)

            End Select

        End Set
        Get

            Dim ColorStyle As Constants.ColorSchemaEnum
            Dim Value As Integer

            ' Reverses the setter's mapping, so setting Green stores 4, which reads back as Green.
            ' Any unlisted style value, such as 7, reads as Blue.
            Value = CType(Me.VisualStyle, Integer)
            Select Case Value

                Case 0
                    ColorStyle = Constants.ColorSchemaEnum.Red
                Case 1
                    ColorStyle = Constants.ColorSchemaEnum.Blue
                Case 2
                    ColorStyle = Constants.ColorSchemaEnum.Yellow
                Case 3
                    ColorStyle = Constants.ColorSchemaEnum.Violet
                Case 4
                    ColorStyle = Constants.ColorSchemaEnum.Green
                Case 5
                    ColorStyle = Constants.ColorSchemaEnum.Orange
                Case Else
                    ColorStyle = Constants.ColorSchemaEnum.Blue

            End Select

            Return ColorStyle

        End Get

    End Property


End Class


End Namespace
