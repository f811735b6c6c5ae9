' Implements a dialog for choosing which properties of one pivot member to use and whether they
' appear in tooltips, the report, both or neither. The caller builds the form with the member,
' calls InitialiseControlState with any earlier selection, shows it, then reads DialogOk and
' ParserMemberProperties. Choices live in the list view: each row's Tag holds its
' PivotMemberProperty, and the radio buttons set one display mode for every checked row. The
' mvarFirstPass flag silences the check and radio handlers while rows change in bulk, so the OK
' button is re-evaluated once rather than per row.
Imports Cydalio.Common.Constants
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Common.Classes
Imports Cydalio.Common
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Controls

Namespace Win.OLAP.Source
Public Class FormMemberProperties
    Implements IColorSchema

    ''' <summary>
    ''' The member whose properties fill the list, set in the constructor; every other method
    ''' assumes it is not Nothing.
    ''' </summary>
    Private mvarPivotMember As PivotMember
    ''' <summary>
    ''' Starts True so that check and radio events raised while the designer builds the controls do
    ''' not call UpdateButtonStatus before the form is ready.
    ''' </summary>
    Private mvarFirstPass As Boolean = True
    ''' <summary>
    ''' Result list, created on first access through ParserMemberProperties and refilled on each OK.
    ''' </summary>
    Private mvarParserMemberProperties As Cydalio.OlapParser.ParserMemberProperties
    ''' <summary>
    ''' Stays False until OK is pressed, so closing by Cancel, Escape or any other route reports
    ''' False.
    ''' </summary>
    Private mvarDialogOk As Boolean

#Region "Overrides Methods"

    Public Sub New(ByVal MyPivotMember As PivotMember, ByVal myColorSchema As ColorSchemaEnum)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            ' Any failure while loading the localised captions is swallowed, leaving the designer
            ' text in place.
            ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
            GHOptions.Text = My.Resources.PowerPanels.ELEMENT_OPTIONS
            RBNone.Text = My.Resources.PowerPanels.ELEMENT_NONE
            RBTooltip.Text = My.Resources.PowerPanels.ELEMENT_SHOW_IN_TOOLTIP
            RBReport.Text = My.Resources.PowerPanels.ELEMENT_SHOW_IN_REPORT
            RBBoth.Text = My.Resources.PowerPanels.ELEMENT_SHOW_IN_BOTH
            ButtonCheckAll.Text = My.Resources.PowerPanels.ELEMENT_CHECK_ALL
            ButtonUncheckall.Text = My.Resources.PowerPanels.ELEMENT_UNCHECK_ALL
            ButtonShowAll.Text = My.Resources.PowerPanels.ELEMENT_SHOW_ALL_PROPERTIES
            CHPropertyName.Text = My.Resources.PowerPanels.ELEMENT_NAME
            CHPropertyValue.Text = My.Resources.PowerPanels.ELEMENT_VALUE
        Catch ex As Exception
        End Try

        mvarPivotMember = MyPivotMember

        ' The member caption is appended to the designer title, so the title names the member
        ' being edited.
        Me.Text = Me.Text & " (" & mvarPivotMember.Caption & " )"
        ' KeyPreview lets the form's KeyDown handler see Enter, Escape and F1 even when a child
        ' control has focus.
        Me.KeyPreview = True
        Me.ColorSchema = myColorSchema
        ' From here on, check and radio changes update the OK button, including those made by
        ' InitialiseControlState.
        mvarFirstPass = False

    End Sub

    ''' <summary>
    ''' Fills the list from the member's properties and restores an earlier selection. A row is
    ''' checked when a passed property has exactly the same name (case-sensitive Equals). The
    ''' display mode comes only from the first passed property, because mvarHasProperty is set once
    ''' and never reset. If the member has no properties, nothing is added and both check buttons
    ''' stay disabled.
    ''' </summary>
    Public Sub InitialiseControlState(ByVal MyParserMemberProperties As Cydalio.OlapParser.ParserMemberProperties)

        Me.ButtonCheckAll.Enabled = False
        Me.ButtonUncheckall.Enabled = False

        If mvarPivotMember.PivotMemberProperties.Count > 0 Then
            Me.lvMemberProperties.Items.Clear()
            Me.lvMemberProperties.BeginUpdate()
            Dim mvarHasProperty As Boolean = False
            Dim mvarPivotMemberProperty As PivotMemberProperty
            Dim mvarParserMemberProperty As Cydalio.OlapParser.ParserMemberProperty

            For Each mvarPivotMemberProperty In mvarPivotMember.PivotMemberProperties
                Dim mvarNewListViewItem As ListViewItem
                mvarNewListViewItem = lvMemberProperties.Items.Add(mvarPivotMemberProperty.Name)
                mvarNewListViewItem.SubItems.Add(mvarPivotMemberProperty.Value.ToString)
                ' The Tag is what PrepareSelectedMembers later reads back, so rows without this
                ' Tag are never returned.
                mvarNewListViewItem.Tag = mvarPivotMemberProperty
                If (Not MyParserMemberProperties Is Nothing) AndAlso MyParserMemberProperties.Count > 0 Then
                    For Each mvarParserMemberProperty In MyParserMemberProperties
                        If mvarParserMemberProperty.Name.Equals(mvarPivotMemberProperty.Name) Then
                            mvarNewListViewItem.Checked = True
                        End If
                        If Not mvarHasProperty Then
                            mvarHasProperty = True
                            Select Case mvarParserMemberProperty.DisplayMode
                                Case ParserMemberPropertyDisplayEnum.None
                                    Me.RBNone.Checked = True
                                Case ParserMemberPropertyDisplayEnum.Tooltip
                                    Me.RBTooltip.Checked = True
                                Case ParserMemberPropertyDisplayEnum.Report
                                    Me.RBReport.Checked = True
                                Case ParserMemberPropertyDisplayEnum.Both
                                    Me.RBBoth.Checked = True
                            End Select
                        End If
                    Next
                End If
            Next
            Me.lvMemberProperties.EndUpdate()
            ' Check All and Uncheck All are enabled only when at least one row was added.
            Me.ButtonCheckAll.Enabled = Me.lvMemberProperties.Items.Count > 0
            Me.ButtonUncheckall.Enabled = Me.lvMemberProperties.Items.Count > 0
        End If

    End Sub

    ''' <summary>
    ''' Created lazily, so callers get an empty list rather than Nothing if the dialog was cancelled
    ''' before OK.
    ''' </summary>
    Public ReadOnly Property ParserMemberProperties() As Cydalio.OlapParser.ParserMemberProperties
        Get
            If mvarParserMemberProperties Is Nothing Then mvarParserMemberProperties = New Cydalio.OlapParser.ParserMemberProperties
            Return mvarParserMemberProperties
        End Get
    End Property

    Protected Sub OnButtonOkClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        PrepareSelectedMembers()
        ' The dialog is hidden rather than closed, so the caller can still read DialogOk and
        ' ParserMemberProperties afterwards.
        Me.Hide()
        mvarDialogOk = True
    End Sub

    Protected Sub OnButtonCancelClick(ByVal MySender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Hide()
        mvarDialogOk = False
    End Sub

    Private Sub OnButtonHelpClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Rebuilds the result from scratch. Each checked row whose Tag is exactly a
    ''' PivotMemberProperty (GetType Is excludes subclasses) becomes a ParserMemberProperty. Every
    ''' created entry gets the same display mode, taken from the first checked radio in the order
    ''' None, Tooltip, Report, Both. For example, three checked rows with Report selected give three
    ''' entries, all with mode Report. A Nothing result from CreateInstance is skipped.
    ''' </summary>
    Private Sub PrepareSelectedMembers()

        ParserMemberProperties.Clear()

        Dim mvarHasProperties As Boolean = Me.lvMemberProperties.Items.Count > 0

        If mvarHasProperties = True Then

            Dim mvarSelectedListViewItem As ListViewItem
            Dim mvarParserMemberProperty As Cydalio.OlapParser.ParserMemberProperty
            For Each mvarSelectedListViewItem In lvMemberProperties.Items
                If mvarSelectedListViewItem.Checked AndAlso Not mvarSelectedListViewItem.Tag Is Nothing AndAlso mvarSelectedListViewItem.Tag.GetType Is GetType(PivotMemberProperty) Then
                    mvarParserMemberProperty = Cydalio.OlapParser.ParserMemberProperty.CreateInstance(CType(mvarSelectedListViewItem.Tag, PivotMemberProperty))
                    If Not mvarParserMemberProperty Is Nothing Then
                        Select Case True
                            Case Me.RBNone.Checked
                                mvarParserMemberProperty.DisplayMode = ParserMemberPropertyDisplayEnum.None
                            Case Me.RBTooltip.Checked
                                mvarParserMemberProperty.DisplayMode = ParserMemberPropertyDisplayEnum.Tooltip
                            Case Me.RBReport.Checked
                                mvarParserMemberProperty.DisplayMode = ParserMemberPropertyDisplayEnum.Report
                            Case Me.RBBoth.Checked
                                mvarParserMemberProperty.DisplayMode = ParserMemberPropertyDisplayEnum.Both
                        End Select
                        ParserMemberProperties.Add(mvarParserMemberProperty)
                    End If
                End If
            Next
        End If

    End Sub

#End Region

#Region "Form Events"

    ''' <summary>
    ''' Converts between the schema enum and the ribbon VisualStyle through two fixed tables of
    ''' integers. For example, setting schema value 0 stores style 1, and style 1 reads back as
    ''' Autumn. A style outside 0 to 5 makes the getter return the enum's default, because no case
    ''' matches.
    ''' </summary>
    Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            Select Case CInt(VisualStyle)
                Case 0
                    Return ColorSchemaEnum.Office2007Black
                Case 1
                    Return ColorSchemaEnum.Autumn
                Case 2
                    Return ColorSchemaEnum.Office2003
                Case 3
                    Return ColorSchemaEnum.Office2010Black
                Case 4
                    Return ColorSchemaEnum.Office2007Blue
                Case 5
                    Return ColorSchemaEnum.Office2007Silver
            End Select
        End Get
        Set(ByVal MyValue As ColorSchemaEnum)
            Select Case CInt(MyValue)
                Case 0 : VisualStyle = CType(1, C1.Win.C1Ribbon.VisualStyle)
                Case 1 : VisualStyle = CType(2, C1.Win.C1Ribbon.VisualStyle)
                Case 2 : VisualStyle = CType(0, C1.Win.C1Ribbon.VisualStyle)
                Case 3 : VisualStyle = CType(4, C1.Win.C1Ribbon.VisualStyle)
                Case 4 : VisualStyle = CType(5, C1.Win.C1Ribbon.VisualStyle)
                Case 5 : VisualStyle = CType(3, C1.Win.C1Ribbon.VisualStyle)
            End Select
        End Set
    End Property

    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim mvarKeyCode As Keys = e.KeyCode
        Dim mvarOk As Boolean = mvarKeyCode = Keys.Enter
        Dim mvarEscape As Boolean = mvarKeyCode = Keys.Escape
        Dim mvarHelp As Boolean = mvarKeyCode = Keys.F1
        If mvarOk Then
            ' Enter acts like OK only while the OK button is enabled, so the keyboard cannot
            ' accept a selection the button would refuse.
            If Me.ButtonOK.Enabled Then Me.OnButtonOkClick(Nothing, EventArgs.Empty)
            Exit Sub
        End If
        If mvarEscape Then
            Me.OnButtonCancelClick(Nothing, EventArgs.Empty) : Exit Sub
        End If
        If mvarHelp Then
            ' F1 routes to the help handler, which does nothing at present.
            Me.OnButtonHelpClick(Nothing, EventArgs.Empty) : Exit Sub
        End If
    End Sub

    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    Private Sub lvMemberProperties_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvMemberProperties.ItemChecked
        If mvarFirstPass Then Exit Sub
        UpdateButtonStatus()
    End Sub

    Private Sub UpdateButtonStatus()
        ' OK requires at least one checked row and a display mode other than None. For example,
        ' two checked rows with Tooltip enable it, while any number of rows with None disable it.
        Me.ButtonOK.Enabled = Me.lvMemberProperties.CheckedItems.Count > 0 AndAlso (Me.RBNone.Checked = False)
    End Sub

    Private Sub RBBoth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBBoth.CheckedChanged, RBTooltip.CheckedChanged, RBNone.CheckedChanged, RBReport.CheckedChanged
        If mvarFirstPass Then Exit Sub
        UpdateButtonStatus()
    End Sub

    Private Sub ButtonCheckAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCheckAll.Click
        ' Suppresses the per-row ItemChecked handler while every row changes, then calls
        ' UpdateButtonStatus once after the loop.
        mvarFirstPass = True
        Try
            If lvMemberProperties.Items Is Nothing Then Exit Try
            If lvMemberProperties.Items.Count <= 0 Then Exit Try
            Dim mvarSelectedListViewItem As System.Windows.Forms.ListViewItem
            For Each mvarSelectedListViewItem In lvMemberProperties.Items
                mvarSelectedListViewItem.Checked = True
            Next
        Catch ex As Exception
        End Try
        mvarFirstPass = False
        UpdateButtonStatus()
    End Sub

    Private Sub ButtonUncheckall_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonUncheckall.Click
        ' Same suppression as Check All. With every row unchecked, the final update always
        ' disables OK.
        mvarFirstPass = True
        Try
            If lvMemberProperties.Items Is Nothing Then Exit Try
            If lvMemberProperties.Items.Count <= 0 Then Exit Try
            Dim mvarSelectedListViewItem As System.Windows.Forms.ListViewItem
            For Each mvarSelectedListViewItem In lvMemberProperties.Items
                mvarSelectedListViewItem.Checked = False
            Next
        Catch ex As Exception
        End Try
        mvarFirstPass = False
        UpdateButtonStatus()
    End Sub

#End Region

End Class
End Namespace
