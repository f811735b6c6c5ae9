' Lets the user pick an icon style (ratings, arrows or boxes) and edit five rules for a pivot
' measure's icon set formatting. The constructor reads any existing formatting from the measure
' and sets up the radio buttons, the five rule controls and the preview images. It then clears
' mvarFirstPass so that later style changes are handled. A style change updates mvarIconSetsEnum,
' the preview images and each rule's icons. OK rewrites the measure's IconSetFormatting in place
' from the rule controls; both OK and Cancel only hide the form, so the caller reads DialogOk and
' the properties afterwards.
Partial Public Class DialogIconSetRules
#Region "Standard Dialog Initialisations"
  ''' <summary>
  ''' Stays True while the constructor runs, so the CheckedChanged handler ignores radio buttons
  ''' being set by InitialiseIconSources; the constructor calls UpdateButtonStatus itself instead.
  ''' </summary>
  Private mvarFirstPass As Boolean = True
  Private mvarPivotTable As Cydalio.Win.OLAP.PivotTable
  Private mvarIconSetsEnum As Cydalio.Olap.Data.IconSetsEnum
  ''' <summary>
  ''' Set True only at the end of a completed OK; Cancel and Escape set it False.
  ''' </summary>
  Private mvarDialogOk As Boolean
  Private mvarPivotMeasure As Cydalio.Olap.Data.PivotMeasure
  Private mvarParserObjects As Cydalio.OlapParser.ParserObjects

  Private mvarCaller As IPowerPanel

  Public Sub New(ByRef MyCaller As IPowerPanel, ByRef MyPivotTable As Cydalio.Win.OLAP.PivotTable, ByRef MyPivotMeasure As Cydalio.Olap.Data.PivotMeasure)

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    mvarCaller = MyCaller
    ' Default style, used when the measure has no icon set formatting yet; InitialiseIconSources
    ' replaces it with the saved style otherwise.
    mvarIconSetsEnum = Cydalio.Olap.Data.IconSetsEnum.Ratings5
    mvarPivotTable = MyPivotTable
    mvarPivotMeasure = MyPivotMeasure

    Me.txtMeasure.Text = MyPivotMeasure.Caption
    Me.VisualStyle = PPCommonRoutines.FormSkin(mvarCaller.ColorSchema)
    ' Lets the form's KeyDown handler see Enter, Escape and F1 before the focused control does.
    Me.KeyPreview = True

    InitialiseIconSources()
    UpdateButtonStatus()

    mvarFirstPass = False

  End Sub

  Public ReadOnly Property Caller() As IPowerPanel
    Get
      Return mvarCaller
    End Get
  End Property

  Public ReadOnly Property PivotTable() As Cydalio.Win.OLAP.PivotTable
    Get
      Return mvarPivotTable
    End Get
  End Property

  Public ReadOnly Property PivotMeasure() As Cydalio.Olap.Data.PivotMeasure
    Get
      Return mvarPivotMeasure
    End Get
  End Property

  Public ReadOnly Property IconSetsEnum() As Cydalio.Olap.Data.IconSetsEnum
    Get
      Return mvarIconSetsEnum
    End Get
  End Property

  Public ReadOnly Property DialogOk() As Boolean
    Get
      Return mvarDialogOk
    End Get
  End Property

#End Region


  Private Sub InitialiseIconSources()
    Dim MyLevels As Cydalio.Connectors.Olap.Members

    Dim RowItems As Boolean

    If Me.PivotMeasure.IconSetFormattingDefined Then

      mvarIconSetsEnum = Me.PivotMeasure.IconSetFormatting.IconSetsEnum

      ' Only these three styles check a radio button; any other saved value leaves the designer's
      ' radio state untouched.
      Select Case mvarIconSetsEnum

        Case Cydalio.Olap.Data.IconSetsEnum.Ratings5
          Me.rbStylesRating.Checked = True

        Case Cydalio.Olap.Data.IconSetsEnum.Arrows5
          Me.rbStylesArrow.Checked = True

        Case Cydalio.Olap.Data.IconSetsEnum.Boxes5
          Me.rbStylesBoxes.Checked = True

      End Select

    End If

    ' Each control is given its rule slot before Initialise receives this dialog, so it already
    ' knows which of the five rules it stands for.
    Rule1.IconSetsRule = Cydalio.Olap.Data.IconSetsRuleEnum.Rule1
    Rule2.IconSetsRule = Cydalio.Olap.Data.IconSetsRuleEnum.Rule2
    Rule3.IconSetsRule = Cydalio.Olap.Data.IconSetsRuleEnum.Rule3
    Rule4.IconSetsRule = Cydalio.Olap.Data.IconSetsRuleEnum.Rule4
    Rule5.IconSetsRule = Cydalio.Olap.Data.IconSetsRuleEnum.Rule5

    Rule1.Initialise(Me)
    Rule2.Initialise(Me)
    Rule3.Initialise(Me)
    Rule4.Initialise(Me)
    Rule5.Initialise(Me)

    ' The member button's Tag holds the pivot table's icon set members, and only when that
    ' collection is non-empty; a missing table or empty result leaves the Tag as it was.
    If Not mvarPivotTable Is Nothing Then
      MyLevels = mvarPivotTable.GetIconSetMembers
      RowItems = MyLevels IsNot Nothing AndAlso MyLevels.Count > 0
      If RowItems Then
        Me.btnSelectMembers.Tag = MyLevels
      End If
    End If

    ' The enabled state follows the Tag, so the button can only be used when members were stored.
    Me.btnSelectMembers.Enabled = Not Me.btnSelectMembers.Tag Is Nothing

  End Sub


  Private Sub UpdateButtonStatus()

    Dim EnableButton As Boolean

    ' Each style maps to five consecutive images in the caller's 16-pixel list, for example
    ' Arrows5 uses 161 to 165 for Image1 to Image5. A style with no case keeps the current images.
    Select Case mvarIconSetsEnum

      Case Cydalio.Olap.Data.IconSetsEnum.Arrows5
        Me.Image1.Image = Me.Caller.ImageList16.Images(161)
        Me.Image2.Image = Me.Caller.ImageList16.Images(162)
        Me.Image3.Image = Me.Caller.ImageList16.Images(163)
        Me.Image4.Image = Me.Caller.ImageList16.Images(164)
        Me.Image5.Image = Me.Caller.ImageList16.Images(165)

      Case Cydalio.Olap.Data.IconSetsEnum.Boxes5
        Me.Image1.Image = Me.Caller.ImageList16.Images(166)
        Me.Image2.Image = Me.Caller.ImageList16.Images(167)
        Me.Image3.Image = Me.Caller.ImageList16.Images(168)
        Me.Image4.Image = Me.Caller.ImageList16.Images(169)
        Me.Image5.Image = Me.Caller.ImageList16.Images(170)

      Case Cydalio.Olap.Data.IconSetsEnum.Ratings5
        Me.Image1.Image = Me.Caller.ImageList16.Images(171)
        Me.Image2.Image = Me.Caller.ImageList16.Images(172)
        Me.Image3.Image = Me.Caller.ImageList16.Images(173)
        Me.Image4.Image = Me.Caller.ImageList16.Images(174)
        Me.Image5.Image = Me.Caller.ImageList16.Images(175)

    End Select

    EnableButton = False
    ' OK is enabled only when both a pivot table and a measure were passed in.
    EnableButton = (Me.PivotTable IsNot Nothing)
    EnableButton = EnableButton AndAlso (Me.PivotMeasure IsNot Nothing)

    Me.ButtonOK.Enabled = EnableButton

  End Sub


#Region "Standard ButtonOK and ButtonCancel Routines"

  Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click

    mvarDialogOk = False
    ' Hide rather than Close keeps the form alive so the caller can still read DialogOk.
    Me.Hide()

  End Sub
#End Region

#Region "Standard ButtonHelp Routine"

  Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click
  End Sub

#End Region

#Region "Standard ButtonOK Routine"

  Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonOK.Click

    Dim NewIconSetFormatting As Cydalio.Olap.Data.IconSetFormatting

    If Me.PivotMeasure Is Nothing Then Exit Sub

    NewIconSetFormatting = Me.PivotMeasure.IconSetFormatting

    ' With no existing formatting object, nothing is changed and the dialog stays open with
    ' DialogOk unchanged.
    If NewIconSetFormatting Is Nothing Then Exit Sub

    ' The measure's own formatting object is cleared and refilled, so the old rules and parser
    ' objects are discarded even before the new ones are built.
    NewIconSetFormatting.ParserObjects.Clear()
    NewIconSetFormatting.IconSetFormattingRules.Clear()

    NewIconSetFormatting.IconSetsEnum = Me.IconSetsEnum

    ' Each control rebuilds its IconSetFormattingRule from its inputs before it is read below.
    Rule1.UpdateRule()
    Rule2.UpdateRule()
    Rule3.UpdateRule()
    Rule4.UpdateRule()
    Rule5.UpdateRule()

    ' Rules are added in order Rule1 to Rule5, so list position matches the rule number.
    NewIconSetFormatting.IconSetFormattingRules.Add(Rule1.IconSetFormattingRule)
    NewIconSetFormatting.IconSetFormattingRules.Add(Rule2.IconSetFormattingRule)
    NewIconSetFormatting.IconSetFormattingRules.Add(Rule3.IconSetFormattingRule)
    NewIconSetFormatting.IconSetFormattingRules.Add(Rule4.IconSetFormattingRule)
    NewIconSetFormatting.IconSetFormattingRules.Add(Rule5.IconSetFormattingRule)

    mvarDialogOk = True

    Me.Hide()

  End Sub

#End Region

  Private Sub btnSelectMembers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectMembers.Click

  End Sub

  Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

    Dim KeyCode As System.Windows.Forms.Keys

    Dim EnterPressed As Boolean
    Dim EscapePressed As Boolean

    KeyCode = e.KeyCode

    EnterPressed = (KeyCode = Keys.Enter)

    If EnterPressed Then
      ' Enter does nothing while OK is disabled, matching the button's own state.
      If Not ButtonOK.Enabled Then Exit Sub
      OnButtonOkClick(Nothing, EventArgs.Empty)
    Else
      EscapePressed = (KeyCode = Keys.Escape)
      If EscapePressed Then
        OnButtonCancelClick(Nothing, EventArgs.Empty)
      ElseIf KeyCode = Keys.F1 Then
        OnButtonHelpClick(Nothing, EventArgs.Empty)
      End If
    End If

  End Sub

  Private Sub rbStylesArrow_CheckedChanged(ByVal MySender As Object, ByVal e As System.EventArgs) Handles rbStylesArrow.CheckedChanged, rbStylesBoxes.CheckedChanged, rbStylesRating.CheckedChanged

    ' Checked is not read, so this runs both for the button being cleared and the one being
    ' checked; mvarIconSetsEnum ends on whichever event comes last.
    If MySender Is Nothing Then Exit Sub

    If mvarFirstPass Then Exit Sub

    Select Case True

      Case (MySender Is rbStylesArrow)

        mvarIconSetsEnum = Cydalio.Olap.Data.IconSetsEnum.Arrows5

      Case (MySender Is rbStylesBoxes)

        mvarIconSetsEnum = Cydalio.Olap.Data.IconSetsEnum.Boxes5

      Case (MySender Is rbStylesRating)

        mvarIconSetsEnum = Cydalio.Olap.Data.IconSetsEnum.Ratings5

    End Select

    ' Images refresh first, then each rule control reloads its icons for the new style.
    UpdateButtonStatus()

    Rule1.InitialiseIcons()
    Rule2.InitialiseIcons()
    Rule3.InitialiseIcons()
    Rule4.InitialiseIcons()
    Rule5.InitialiseIcons()

  End Sub
End Class
