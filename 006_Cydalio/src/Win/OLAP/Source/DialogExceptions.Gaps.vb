Imports Cydalio.Olap.Data

Namespace Win.OLAP.Source
    ''' <summary>
    ''' The exceptions dialog over its own controls (the operators RB*, the values C1Value and C1Value2,
    ''' the first and second highlight's previews): the members its constructor and the pivot table
    ''' use, in place of those of another dialog model left out in .4, .5 and .6.Other.
    ''' </summary>
    Partial Public Class DialogExceptions
        Inherits C1.Win.C1Ribbon.C1RibbonForm

        ''' <summary>
        ''' Wires the status bar's buttons and each highlight's font and colour pickers; a fore colour
        ''' swatch starts as its preview's text colour; the second value box takes the whole Decimal
        ''' range, as the first.
        ''' </summary>
        Private Sub InitializeGUI()
            AddRibbonButtonClick(ButtonOK, New EventHandler(AddressOf OnButtonOkClick))
            AddRibbonButtonClick(ButtonCancel, New EventHandler(AddressOf OnButtonCancelClick))
            AddRibbonButtonClick(ButtonHelp, New EventHandler(AddressOf OnButtonHelpClick))
            AddInputComponentClick(btnSelectMinimumFont, New EventHandler(AddressOf OnLabelSelectMinimumFontHeader))
            AddInputComponentClick(btnSelectMinimumBackColor, New EventHandler(AddressOf OnLabelSelectMinimumbackColorHeader))
            AddInputComponentClick(btnSelectMinimumForeColor, New EventHandler(AddressOf OnLabelSelectMinimumForeColorHeader))
            AddInputComponentClick(btnSelectMinimumBorderColor, New EventHandler(AddressOf OnLabelSelectMinimumBorderColorHeader))
            AddInputComponentClick(btnSelectMaximumFont, New EventHandler(AddressOf OnLabelSelectMaximumFontHeader))
            AddInputComponentClick(btnSelectMaximumBackColor, New EventHandler(AddressOf OnLabelSelectMaximumbackColorHeader))
            AddInputComponentClick(btnSelectMaximumForeColor, New EventHandler(AddressOf OnLabelSelectMaximumForeColorHeader))
            AddInputComponentClick(btnSelectMaximumBorderColor, New EventHandler(AddressOf OnLabelSelectMaximumBorderColorHeader))
            Me.txtMinimumForeColor.BackColor = Me.txtPreviewMinimum.ForeColor
            Me.txtMaximumForeColor.BackColor = Me.txtPreviewMaximum.ForeColor
            Me.C1Value2.Minimum = Decimal.MinValue
            Me.C1Value2.Maximum = Decimal.MaxValue
            Me.KeyPreview = True
        End Sub

        ''' <summary>A new exception of the measure: the caption names the measure, the name offered is its next free one.</summary>
        Private Sub InitializeControls(ByVal MyPivotMeasure As PivotMeasure)
            mvarPivotMeasure = MyPivotMeasure
            Me.Text = Replace(Me.Text, "X", MyPivotMeasure.Caption)
            Me.txtExceptionName.Text = MyPivotMeasure.GetExceptionName()
        End Sub

        ''' <summary>
        ''' An exception of the measure to edit (the ribbon's Exceptions Edit, .4.Other's constructor over this dialog's
        ''' controls): it shows the exception's name, operator, values, empty-cell option and highlights, and gives the same
        ''' exception back changed.
        ''' </summary>
        Public Sub New(ByVal MyPivotMeasure As PivotMeasure, ByVal MyException As PivotException, ByVal myColorSchema As Cydalio.Common.Constants.ColorSchemaEnum)
            Me.New(MyPivotMeasure, myColorSchema)
            mvarException = MyException
            Me.txtExceptionName.Text = MyException.Name
            For Each MyButton As C1.Win.C1InputPanel.InputRadioButton In {RBGreater, RBLess, RBGreaterEqual, RBEqual, RBNotEqual, RBLessEqual, RBBetween, RBOutside, RBTop, RBTopPercent, RBBottom, RBBottomPercent, RBAboveAverage, RBBelowAverage}
                MyButton.Checked = True
                If Me.Connector = MyException.Connector Then Exit For
            Next
            If IsNumeric(MyException.Value) Then Me.C1Value.Value = CDec(MyException.Value)
            If IsNumeric(MyException.Value2) Then Me.C1Value2.Value = CDec(MyException.Value2)
            Me.chkExcludeEmptyCells.Checked = MyException.ExcludeEmptyCells
            If TypeOf MyException.Font Is Font Then Me.txtMinimumFont.Font = CType(MyException.Font, Font)
            If TypeOf MyException.BackColor Is Color Then Me.txtMinimumBackColor.BackColor = CType(MyException.BackColor, Color)
            If TypeOf MyException.ForeColor Is Color Then Me.txtMinimumForeColor.BackColor = CType(MyException.ForeColor, Color)
            If TypeOf MyException.Font2 Is Font Then Me.txtMaximumFont.Font = CType(MyException.Font2, Font)
            If TypeOf MyException.BackColor2 Is Color Then Me.txtMaximumBackColor.BackColor = CType(MyException.BackColor2, Color)
            If TypeOf MyException.ForeColor2 Is Color Then Me.txtMaximumForeColor.BackColor = CType(MyException.ForeColor2, Color)
            Me.SetChanged()
        End Sub

        ''' <summary>
        ''' The exception the dialog gives (a new one of its measure the first time): its name, operator,
        ''' values and empty-cell option, and the first and second highlight as their previews show them.
        ''' </summary>
        Public ReadOnly Property PivotException() As PivotException
            Get
                If mvarException Is Nothing Then mvarException = New PivotException(mvarPivotMeasure.Name)
                mvarException.Name = Me.txtExceptionName.Text.Trim()
                mvarException.Connector = Me.Connector
                mvarException.Value = CDbl(Me.C1Value.Value)
                mvarException.Value2 = CDbl(Me.C1Value2.Value)
                mvarException.ExcludeEmptyCells = Me.chkExcludeEmptyCells.Checked
                mvarException.Font = Me.txtPreviewMinimum.Font
                mvarException.BackColor = Me.txtPreviewMinimum.BackColor
                mvarException.ForeColor = Me.txtPreviewMinimum.ForeColor
                mvarException.Font2 = Me.txtPreviewMaximum.Font
                mvarException.BackColor2 = Me.txtPreviewMaximum.BackColor
                mvarException.ForeColor2 = Me.txtPreviewMaximum.ForeColor
                Return mvarException
            End Get
        End Property

        ''' <summary>A picked font or colour shows in its highlight's preview (the swatches keep even a fore colour as their back colour).</summary>
        Private Sub SetChanged()
            Me.txtPreviewMinimum.Font = Me.txtMinimumFont.Font
            Me.txtPreviewMinimum.BackColor = Me.txtMinimumBackColor.BackColor
            Me.txtPreviewMinimum.ForeColor = Me.txtMinimumForeColor.BackColor
            Me.txtPreviewMaximum.Font = Me.txtMaximumFont.Font
            Me.txtPreviewMaximum.BackColor = Me.txtMaximumBackColor.BackColor
            Me.txtPreviewMaximum.ForeColor = Me.txtMaximumForeColor.BackColor
        End Sub

        ''' <summary>OK needs a name no other exception of the measure has (an edited one may keep its own); the dialog then closes accepted.</summary>
        Private Sub OnButtonOkClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)
            Dim MyName As String = Me.txtExceptionName.Text.Trim()
            If String.IsNullOrEmpty(MyName) Then
                MessageBox.Show("Exception name cannot be empty", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If Not mvarPivotMeasure.PivotExceptions.IsValidName(MyName) AndAlso (mvarException Is Nothing OrElse MyName <> mvarException.Name) Then
                MessageBox.Show("Exception name already defined", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            mvarDialogOk = True
            Me.Close()
        End Sub

    End Class
End Namespace
