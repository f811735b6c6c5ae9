' A dialog that edits the display options of a pivot table. The constructor stores the table and
' applies the colour scheme, but it does not fill the controls. A caller must run
' InitialiseControls to copy the table's current settings into the radio buttons and checkboxes.
' OK writes back only the options that changed, hides the form and sets DialogOk. Cancel hides the
' form and clears DialogOk, and Return, Escape and F1 on the form are routed to the same button
' handlers.
Imports Cydalio.Olap.Data
Imports C1.Win.C1InputPanel
Imports Cydalio.UI

Namespace Win.OLAP.Source
Public Class FormTableOptions
    Implements Cydalio.Common.IColorSchema

#Region " Private variables "

    ''' <summary>
    ''' Set only by the constructor. When it is Nothing, both the OK handler and InitialiseControls
    ''' exit without doing anything.
    ''' </summary>
    Private mvarPivotTable As PivotTable
    ''' <summary>
    ''' Starts True and is set to False at the end of the constructor, so it is True only while the
    ''' form is being built. Its only reader is RBDisplaySimple_CheckedChanged, which takes no
    ''' action either way.
    ''' </summary>
    Private mvarFirstPass As Boolean = True
    ''' <summary>
    ''' Holds False until OK completes. Cancel sets it back to False, so after the form is hidden it
    ''' tells which button closed it.
    ''' </summary>
    Private mvarDialogOk As Boolean
#End Region

    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum _
        Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            ' The getter reads only the form's own VisualStyle. Any style outside the six mapped
            ' ones is reported as Office2007Blue.
            Dim MyValue As Cydalio.Common.Constants.ColorSchemaEnum
            Select Case VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    MyValue = Cydalio.Common.Constants.ColorSchemaEnum.Office2007Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    MyValue = Cydalio.Common.Constants.ColorSchemaEnum.Office2007Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    MyValue = Cydalio.Common.Constants.ColorSchemaEnum.Office2007Silver
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    MyValue = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    MyValue = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    MyValue = Cydalio.Common.Constants.ColorSchemaEnum.Office2010Silver
                Case Else
                    MyValue = Cydalio.Common.Constants.ColorSchemaEnum.Office2007Blue
            End Select
            Return MyValue
        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
            ' The first Select sets the form style and the menu back colour. Office2010Blue and
            ' Office2010Silver reuse the 2007 colour constants, and only Office2010Black has its
            ' own 2010 constant. A value matching no Case leaves every style unchanged.
            Select Case MyValue
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Blue
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    MainMenu.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Blue2007
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Silver
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    MainMenu.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Silver2007
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Black
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    MainMenu.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Black2007
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    MainMenu.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Blue2007
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Silver
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    MainMenu.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Silver2007
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Black
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    MainMenu.BackColor = Cydalio.Common.Constants.SkinColorConstants.BackColor_Black2010
            End Select
            ' The same scheme is applied to the docking tab and the input panel through each
            ' library's own VisualStyle enum, because the three controls use separate enum types.
            Select Case MyValue
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Blue
                    C1DockingTab1.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Blue
                    InputPanelGeneral.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Blue
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Silver
                    C1DockingTab1.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Silver
                    InputPanelGeneral.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Silver
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007Black
                    C1DockingTab1.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Black
                    InputPanelGeneral.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Black
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
                    C1DockingTab1.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Blue
                    InputPanelGeneral.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Blue
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Silver
                    C1DockingTab1.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Silver
                    InputPanelGeneral.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Silver
                Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Black
                    C1DockingTab1.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Black
                    InputPanelGeneral.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Black
            End Select
        End Set
    End Property

    Public ReadOnly Property PivotTable() As PivotTable
        Get
            Return mvarPivotTable
        End Get
    End Property

    ' A boolean value that is used when dialog ends
    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    ''' <summary>
    ''' Takes the table to edit and the initial scheme. The controls still show their designer state
    ''' until InitialiseControls is called.
    ''' </summary>
    Public Sub New(ByVal MyPivotTable As PivotTable, ByVal myColorSchema As Cydalio.Common.Constants.ColorSchemaEnum)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call

        Try
            ' Any exception from the resource lookups is swallowed. In that case the buttons keep
            ' whatever text they had after InitializeComponent, and construction still continues.
            ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
        Catch ex As Exception
        End Try

        mvarPivotTable = MyPivotTable

        ' Assigning through the property, rather than the field, applies every visual style while
        ' mvarFirstPass is still True.
        ColorSchema = myColorSchema

        mvarFirstPass = False

    End Sub

    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
                        Handles MyBase.KeyDown

        ' Custom Code Here for using F1 for help and ESC for cancel
        Dim MyKey As Keys = e.KeyCode

        ' Return acts as OK only while ButtonOK is enabled, so a disabled OK button cannot be
        ' bypassed from the keyboard.
        If MyKey = Keys.Return Then
            If ButtonOK.Enabled Then
                ' Nothing is passed as the sender. This is harmless because none of the button
                ' handlers reads sender or e.
                OnButtonOkClick(Nothing, EventArgs.Empty)
            End If
        ElseIf MyKey = Keys.Escape Then
            OnButtonCancelClick(Nothing, EventArgs.Empty)
        ElseIf MyKey = Keys.F1 Then
            OnButtonHelpClick(Nothing, EventArgs.Empty)
        End If

    End Sub

    Private Sub OnButtonOkClick(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                        Handles ButtonOK.Click

        ' Without a table there is nothing to write, so the form stays visible and DialogOk is
        ' left unchanged.
        If PivotTable Is Nothing Then Exit Sub

        ' The two radio buttons are tested independently. If neither is checked, DisplayMode keeps
        ' its current value.
        If RBDisplaySimple.Checked Then
            If PivotTable.DisplayMode <> PivotDisplayMode.Grid Then
                PivotTable.DisplayMode = PivotDisplayMode.Grid
            End If
        End If
        If RBDisplayPivot.Checked Then
            If PivotTable.DisplayMode <> PivotDisplayMode.Pivot Then
                PivotTable.DisplayMode = PivotDisplayMode.Pivot
            End If
        End If

        ' Updates the options
        If ChkHeaders.Checked <> PivotTable.ShowHeaders Then
            PivotTable.ShowHeaders = ChkHeaders.Checked
        End If
        If ChkFixedRows.Checked <> PivotTable.ShowFixedRows Then
            PivotTable.ShowFixedRows = ChkFixedRows.Checked
        End If
        If ChkFixedColumns.Checked <> PivotTable.ShowFixedColumns Then
            PivotTable.ShowFixedColumns = ChkFixedColumns.Checked
        End If
        If ChkEmptyDataRows.Checked <> PivotTable.ShowEmptyValuesInRows Then
            PivotTable.ShowEmptyValuesInRows = ChkEmptyDataRows.Checked
        End If
        If ChkEmptyDataColumns.Checked <> PivotTable.ShowEmptyValuesInColumns Then
            PivotTable.ShowEmptyValuesInColumns = ChkEmptyDataColumns.Checked
        End If
        If ChkDistinctMembersRow.Checked <> PivotTable.ShowDistinctMembersInRows Then
            PivotTable.ShowDistinctMembersInRows = ChkDistinctMembersRow.Checked
        End If
        If ChkDistinctMembersColumn.Checked <> PivotTable.ShowDistinctMembersInColumns Then
            PivotTable.ShowDistinctMembersInColumns = ChkDistinctMembersColumn.Checked
        End If
        If ChkGenerateRow.Checked <> PivotTable.UseGenerateInRows Then
            PivotTable.UseGenerateInRows = ChkGenerateRow.Checked
        End If
        If ChkGenerateColumn.Checked <> PivotTable.UseGenerateInColumns Then
            PivotTable.UseGenerateInColumns = ChkGenerateColumn.Checked
        End If
        If chkMergingColumns.Checked <> PivotTable.AllowMergingOnColumns Then
            PivotTable.AllowMergingOnColumns = chkMergingColumns.Checked
        End If
        If chkMergingRows.Checked <> PivotTable.AllowMergingOnRows Then
            PivotTable.AllowMergingOnRows = chkMergingRows.Checked
        End If
        If ChkPlusMinusImages.Checked <> PivotTable.ShowPlusMinusImages Then
            PivotTable.ShowPlusMinusImages = ChkPlusMinusImages.Checked
        End If
        If ChkServerFormatting.Checked <> PivotTable.UseServerFormatting Then
            PivotTable.UseServerFormatting = ChkServerFormatting.Checked
        End If

        ' Close dialog
        Me.Hide()

        ' The flag is set after Hide, so a caller reading DialogOk once the modal call returns
        ' sees True. The form is hidden rather than closed, which leaves the instance and its
        ' properties available to the caller.
        mvarDialogOk = True

    End Sub

    Private Sub OnButtonCancelClick(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                        Handles ButtonCancel.Click

        ' Close dialog
        Me.Hide()

        ' Hides the form without writing anything to the table. Changes made to the checkboxes
        ' stay on the controls until InitialiseControls is run again.
        mvarDialogOk = False
    End Sub

    ''' <summary>
    ''' The body is empty, so both the Help button and F1 currently have no effect.
    ''' </summary>
    Private Sub OnButtonHelpClick(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                        Handles ButtonHelp.Click
    End Sub

    ''' <summary>
    ''' Copies the table's state into the controls and should be called before the form is shown. If
    ''' DisplayMode is neither Grid nor Pivot, both radio buttons end up unchecked, and OK will then
    ''' leave the mode as it was.
    ''' </summary>
    Public Sub InitialiseControls()

        If PivotTable Is Nothing Then Exit Sub

        RBDisplaySimple.Checked = (PivotTable.DisplayMode = PivotDisplayMode.Grid)
        RBDisplayPivot.Checked = (PivotTable.DisplayMode = PivotDisplayMode.Pivot)

        ' Each checkbox mirrors one table property, and each one is paired with a
        ' compare-and-assign step in OnButtonOkClick. Adding an option therefore means editing
        ' both methods.
        ChkHeaders.Checked = PivotTable.ShowHeaders
        ChkFixedRows.Checked = PivotTable.ShowFixedRows
        ChkFixedColumns.Checked = PivotTable.ShowFixedColumns

        ChkEmptyDataRows.Checked = PivotTable.ShowEmptyValuesInRows
        ChkEmptyDataColumns.Checked = PivotTable.ShowEmptyValuesInColumns
        ChkDistinctMembersRow.Checked = PivotTable.ShowDistinctMembersInRows
        ChkDistinctMembersColumn.Checked = PivotTable.ShowDistinctMembersInColumns
        ChkGenerateRow.Checked = PivotTable.UseGenerateInRows
        ChkGenerateColumn.Checked = PivotTable.UseGenerateInColumns
        chkMergingRows.Checked = PivotTable.AllowMergingOnRows
        chkMergingColumns.Checked = PivotTable.AllowMergingOnColumns
        ChkPlusMinusImages.Checked = PivotTable.ShowPlusMinusImages
        ChkServerFormatting.Checked = PivotTable.UseServerFormatting

    End Sub

    Private Sub RBDisplaySimple_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                                            Handles RBDisplaySimple.CheckedChanged
        ' The flag is tested, but the branch is empty, so checking or unchecking this radio button
        ' has no side effect at any time.
        If mvarFirstPass = True Then
            ' Do NOT Add any code
        End If
    End Sub

End Class
End Namespace
