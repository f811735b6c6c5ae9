' Left out: InitializeControls(exception), PivotException, OnButtonOkClick, UpdateButtonStatus and the heading pickers of another dialog model (column/row heading styles, C1ListBoxMainExceptions, TextBoxName, RadioButton*); PivotException and the OK button are written over this dialog's controls in DialogExceptions.Gaps.vb.
Imports System.Drawing.Printing
Imports System.Windows.Forms

Imports C1.Win.C1Command
Imports C1.Win.C1Input

Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Olap.Data


Namespace Win.OLAP.Source
Partial Public Class DialogExceptions
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Only the column-heading font and colours, the minimum and maximum, and the connector are
    ''' loaded here; the row-heading preview is not touched. A connector value missing from the
    ''' Select leaves every radio button as it was.
    ''' </summary>
    Private Sub InitializeControls(ByVal MyException As PivotException)

        ' Loads the exception settings into the dialog controls

        LabelColumnHeadingFont.Font = CType(MyException.ColumnHeadingFont, Font)
        LabelColumnHeadingFont.Text = CType(MyException.ColumnHeadingFont, Font).FontFamily.Name
        ' Each colour label shows its colour as BackColor. The fore-colour label's BackColor
        ' therefore holds the text colour, which the preview reads back below.
        LabelColumnHeadingBackColor.BackColor = CType(MyException.ColumnHeadingBackColor, Color)
        LabelColumnHeadingForeColor.BackColor = CType(MyException.ColumnHeadingForeColor, Color)

        With TextBoxPreviewColumnHeading
            .Font = LabelColumnHeadingFont.Font()
            .BackColor = LabelColumnHeadingBackColor.BackColor
            .ForeColor = LabelColumnHeadingForeColor.BackColor
            .Text = "ABCDEF"
        End With

        ' CDec throws OverflowException for a bound beyond Decimal's range.
        NumericEditMinimum.Value = CDec(MyException.Minimum)
        NumericEditMaximum.Value = CDec(MyException.Maximum)

        Select Case MyException.Connector
            Case PivotExceptionConnector.Equal
                RadioButtonEqual.Checked = True
            Case PivotExceptionConnector.NotEqual
                RadioButtonNotEqual.Checked = True
            Case PivotExceptionConnector.GreaterThan
                RadioButtonGreaterThan.Checked = True
            Case PivotExceptionConnector.GreaterThanOrEqual
                RadioButtonGreaterThanOrEqual.Checked = True
            Case PivotExceptionConnector.LessThan
                RadioButtonLessThan.Checked = True
            Case PivotExceptionConnector.LessThanOrEqual
                RadioButtonLessThanOrEqual.Checked = True
            Case PivotExceptionConnector.Between
                RadioButtonBetween.Checked = True
            Case PivotExceptionConnector.Outside
                RadioButtonOutside.Checked = True
            Case PivotExceptionConnector.Top
                RadioButtonTop.Checked = True
            Case PivotExceptionConnector.Bottom
                RadioButtonBottom.Checked = True
            Case PivotExceptionConnector.TopPercent
                RadioButtonTopPercent.Checked = True
            Case PivotExceptionConnector.BottomPercent
                RadioButtonBottomPercent.Checked = True
            Case PivotExceptionConnector.AboveAverage
                RadioButtonAboveAverage.Checked = True
            Case PivotExceptionConnector.BelowAverage
                RadioButtonBelowAverage.Checked = True
        End Select

    End Sub ' InitializeControls
    ''' <summary>
    ''' Reading this property writes to the exception. The first read creates it, keyed by the list
    ''' box's Tag as a String. Every read then overwrites its fields from the current controls. Font
    ''' and colours come from the preview boxes rather than the pickers, so they hold whatever
    ''' UpdateButtonStatus last copied there.
    ''' </summary>
    Public ReadOnly Property PivotException() As PivotException
        Get

            ' Returns the PivotException associated with this instance

            If mvarException Is Nothing Then
                ' DirectCast throws InvalidCastException if Tag holds something other than a
                ' String or Nothing.
                mvarException = New PivotException(DirectCast(C1ListBoxMainExceptions.Tag, String))

            End If
            mvarException.Name = TextBoxName.Text()
            mvarException.Description = TextBoxDescription.Text()
            mvarException.Connector = SelectedConnector
            mvarException.ColumnHeadingFont = TextBoxPreviewColumnHeading.Font()
            mvarException.ColumnHeadingBackColor = TextBoxPreviewColumnHeading.BackColor
            mvarException.ColumnHeadingForeColor = TextBoxPreviewColumnHeading.ForeColor
            mvarException.Minimum = MinimumValue
            mvarException.RowHeadingFont = TextBoxPreviewRowHeading.Font()
            mvarException.RowHeadingBackColor = TextBoxPreviewRowHeading.BackColor
            mvarException.RowHeadingForeColor = TextBoxPreviewRowHeading.ForeColor
            mvarException.Maximum = MaximumValue

            Return mvarException

        End Get
    End Property
    ''' <summary>
    ''' Checks the name, then closes with mvarDialogOk True. A new exception needs a name that
    ''' IsUnique accepts among the list's items. When editing, every other item, matched by a
    ''' different Key, is compared case-insensitively, so "Sales" and "SALES" collide.
    ''' </summary>
    Private Sub OnButtonOkClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)

        ' Close the dialog and return "Ok" return value

        Dim AlreadyDefined As Boolean
        Dim MainExceptionAlreadyExists As Boolean
        Dim MyExceptionItem As PivotException

        ' Check that exception's name has been entered

        If String.IsNullOrEmpty(TextBoxName.Text.Trim()) Then
            MessageBox.Show("Exception name cannot be empty", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Check that exception's name is unique

        If mvarException Is Nothing Then

            AlreadyDefined = Not C1ListBoxMainExceptions.Items.IsUnique(TextBoxName.Text.Trim())

            If AlreadyDefined Then
                MessageBox.Show("Exception name already defined", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

        Else

            ' The duplicate loop runs only when the list holds more than one item.
            MainExceptionAlreadyExists = C1ListBoxMainExceptions.Items.Count > 1

            If MainExceptionAlreadyExists Then

                For Each MyExceptionItem In C1ListBoxMainExceptions.Items

                    ' Skipping the item with the same Key lets an exception keep its own name.
                    If Not String.Equals(MyExceptionItem.Key, mvarException.Key) Then

                        AlreadyDefined = String.Equals(MyExceptionItem.Name.ToUpper(), mvarException.Name.ToUpper())

                        If AlreadyDefined Then
                            MessageBox.Show("Exception name already defined", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Sub
                        End If

                    End If

                Next MyExceptionItem

            End If

        End If

        ' Set the dialog result and close the dialog

        mvarDialogOk = True

        Me.Close()

    End Sub
    ''' <summary>
    ''' Between and Outside show the maximum group but disable it; every other connector enables the
    ''' group but hides it. The custom-headings button is hidden only when the maximum is visible
    ''' and does not exceed the minimum; for example, minimum 10 and maximum 5 hides it.
    ''' </summary>
    Private Sub UpdateButtonStatus()

        ' Sets the status of all buttons

        If RadioButtonOutside.Checked OrElse RadioButtonBetween.Checked Then
            InputGroupMaximum.Visibility = C1.Win.C1InputPanel.Visibility.Visible
            InputGroupMaximum.Enabled = False
        Else
            InputGroupMaximum.Enabled = True
            InputGroupMaximum.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
        End If

        RibbonButtonCustomHeadings.Visible = True

        If InputGroupMaximum.Visibility = C1.Win.C1InputPanel.Visibility.Visible Then
            RibbonButtonCustomHeadings.Visible = MaximumValue > MinimumValue
        End If

        ' The column preview is refreshed from the pickers on every call, so the PivotException
        ' getter later reads the current choice.
        With TextBoxPreviewColumnHeading
            .Font = LabelColumnHeadingFont.Font()
            .BackColor = LabelColumnHeadingBackColor.BackColor
            .ForeColor = LabelColumnHeadingForeColor.BackColor

        End With

        ' Check if the maximum heading is in use, and if so update the associated preview control

        If InputGroupMaximum.Visibility = C1.Win.C1InputPanel.Visibility.Visible AndAlso RadioButtonOutside.Checked Then

            ' The row-heading preview is copied only for Outside with the maximum visible.
            With TextBoxPreviewRowHeading
                .Font = LabelRowHeadingFont.Font()
                .BackColor = LabelRowHeadingBackColor.BackColor
                .ForeColor = LabelRowHeadingForeColor.BackColor

            End With

        End If

    End Sub

End Class
End Namespace
