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

        ''' <summary>OK needs a name no other exception of the measure has; the dialog then closes accepted.</summary>
        Private Sub OnButtonOkClick(ByVal MySender As System.Object, ByVal e As System.EventArgs)
            Dim MyName As String = Me.txtExceptionName.Text.Trim()
            If String.IsNullOrEmpty(MyName) Then
                MessageBox.Show("Exception name cannot be empty", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If Not mvarPivotMeasure.PivotExceptions.IsValidName(MyName) Then
                MessageBox.Show("Exception name already defined", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            mvarDialogOk = True
            Me.Close()
        End Sub

    End Class
End Namespace
