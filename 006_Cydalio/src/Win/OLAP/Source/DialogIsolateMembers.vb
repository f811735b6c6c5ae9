' Shows the members of one hierarchy as a checkable list and returns the checked ones as parser
' objects. The caller builds the dialog with a hierarchy, image list and color scheme, fills the
' list through one of the Initialise overloads (which check every item), shows the form, and then
' reads DialogOk and ParserObjects once OK or Cancel has hidden it. The mvarFirstPass flag stops
' the per-item check handler from running during bulk check or uncheck passes. The OK button stays
' enabled only while at least one item is checked. ColorSchema converts between the shared enum
' and the ribbon visual style and recolors the list to match.
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser

Namespace Win.OLAP.Source
Partial Public Class DialogIsolateMembers
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema

    ''' <summary>
    ''' Set once in the constructor; both Initialise overloads read its IsMeasureHierarchy to choose
    ''' how captions are shown.
    ''' </summary>
    Private mvarHierarchy As Hierarchy
    ''' <summary>
    ''' Only the second Initialise overload attaches this list to lvSelectedMembers, so the image
    ''' indices set there are positions in this list.
    ''' </summary>
    Private ImageList16 As ImageList
    ''' <summary>
    ''' Only the OK path sets this to True; Cancel and Escape set it back to False.
    ''' </summary>
    Private mvarDialogOk As Boolean
    ''' <summary>
    ''' True while a bulk check or uncheck loop runs, so the ItemChecked handler skips the button
    ''' update for each item.
    ''' </summary>
    Private mvarFirstPass As Boolean

    Public Sub New(ByVal MyHierarchy As Hierarchy, ByVal MyImageList As ImageList, ByVal myColorSchema As ColorSchemaEnum)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' If a resource lookup fails, the exception is swallowed and the buttons keep their
        ' designer text.
        Try
            Me.ButtonHelp.Text = My.Resources.PowerPanels.ELEMENT_HELP
            Me.ButtonOK.Text = My.Resources.PowerPanels.ELEMENT_ACCEPT
            Me.ButtonCancel.Text = My.Resources.PowerPanels.ELEMENT_CANCEL
        Catch Ex As Exception
        End Try

        mvarHierarchy = MyHierarchy

        ImageList16 = MyImageList

        ' Lets the form's KeyDown handler see Return, F1 and Escape before the focused control
        ' does.
        Me.KeyPreview = True

        ' Assigned after InitializeComponent because the setter writes to MainMenu and
        ' lvSelectedMembers.
        Me.ColorSchema = myColorSchema

    End Sub

    Public ReadOnly Property DialogOk() As Boolean
        Get
            DialogOk = mvarDialogOk
        End Get
    End Property

    Public ReadOnly Property Hierarchy() As Hierarchy
        Get
            Hierarchy = mvarHierarchy
        End Get
    End Property

    ''' <summary>
    ''' Builds a new collection on every read. A Member tag is wrapped in a new ParserObject, and a
    ''' CalculatedMember tag adds its own ParserObject. Tags of any other type, and missing tags,
    ''' are skipped. The type test is exact, so a derived type matches neither branch. An exception
    ''' partway through returns the objects gathered so far.
    ''' </summary>
    Public ReadOnly Property ParserObjects() As ParserObjects
        Get
            Dim retVal As New ParserObjects
            Dim CurrItem As ListViewItem

            Try
                For Each CurrItem In lvSelectedMembers.CheckedItems
                    If CurrItem.Tag IsNot Nothing AndAlso CurrItem.Tag.GetType Is GetType(Member) Then
                        retVal.Add(New ParserObject(CType(CurrItem.Tag, Member)))
                    End If
                    If CurrItem.Tag IsNot Nothing AndAlso CurrItem.Tag.GetType Is GetType(CalculatedMember) Then
                        retVal.Add(CType(CurrItem.Tag, CalculatedMember).ParserObject)
                    End If
                Next
            Catch ex As System.Exception
            End Try

            Return retVal

        End Get
    End Property


    ''' <summary>
    ''' Appends items without clearing the list first. If MyMembers is Nothing or empty, nothing is
    ''' added, but every existing item is still checked.
    ''' </summary>
    Public Sub Initialise(ByVal MyMembers As Members)
        Dim I As ListViewItem
        Dim CurrItem As Member

        Try
            If MyMembers Is Nothing OrElse MyMembers.Count <= 0 Then
                ' no members so must abort
            Else
                If Me.Hierarchy.IsMeasureHierarchy Then
                    For Each CurrItem In MyMembers
                        ' For measures the text ends up as the plain caption whether or not a
                        ' level is present.
                        I = lvSelectedMembers.Items.Add(CurrItem.Caption)
                        If CurrItem.Level IsNot Nothing Then
                            I.Text = CurrItem.Caption
                        End If
                        I.Tag = CurrItem
                    Next
                Else
                    For Each CurrItem In MyMembers
                        I = Me.lvSelectedMembers.Items.Add(CurrItem.Caption)
                        If (CurrItem.Level IsNot Nothing) Then
                            ' Whatever the level's GetTokenSpace returns is placed before the
                            ' caption. For example, a prefix of "· · " and the caption Q1 give the
                            ' text "· · Q1".
                            I.Text = CurrItem.Level.GetTokenSpace("· ") & CurrItem.Caption
                        End If
                        I.Tag = CurrItem
                    Next
                End If
            End If
        Catch Ex As Exception
        End Try

        ' Checks every item and then sets the OK button. With an empty list, OK ends up disabled.
        Me.OnButtonCheckAll(Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Works like the first overload, and also attaches the image list. Each member whose
    ''' UniqueName finds an entry in MyCalculatedMembers gets image 78 (measures) or 84 (other
    ''' hierarchies).
    ''' </summary>
    Public Sub Initialise(ByVal MyMembers As Members, ByVal MyCalculatedMembers As CalculatedMembers)
        Dim I As ListViewItem
        Dim CurrItem As Member
        Try
            If MyMembers Is Nothing OrElse MyMembers.Count <= 0 Then
                ' no members so must abort
            Else
                Me.lvSelectedMembers.SmallImageList = ImageList16
                If Me.Hierarchy.IsMeasureHierarchy Then
                    For Each CurrItem In MyMembers
                        I = Me.lvSelectedMembers.Items.Add(CurrItem.Caption)
                        If CurrItem.Level IsNot Nothing Then
                            I.Text = CurrItem.Caption
                        End If
                        I.Tag = CurrItem
                        If MyCalculatedMembers(CurrItem.UniqueName) IsNot Nothing Then
                            I.ImageIndex = 78
                            ' Replacing the tag makes ParserObjects take the calculated member's
                            ' own ParserObject instead of wrapping the Member.
                            I.Tag = MyCalculatedMembers(CurrItem.UniqueName)
                        End If
                    Next
                Else
                    For Each CurrItem In MyMembers
                        I = Me.lvSelectedMembers.Items.Add(CurrItem.Caption)
                        If CurrItem.Level IsNot Nothing Then
                            I.Text = CurrItem.Level.GetTokenSpace("· ") & CurrItem.Caption
                        End If
                        I.Tag = CurrItem
                        If MyCalculatedMembers(CurrItem.UniqueName) IsNot Nothing Then
                            I.ImageIndex = 84
                            I.Tag = MyCalculatedMembers(CurrItem.UniqueName)
                        End If
                    Next
                End If
            End If
        Catch Ex As Exception
        End Try

        Me.OnButtonCheckAll(Nothing, EventArgs.Empty)
    End Sub


    ''' <summary>
    ''' Fires once for each item whose check state changes. Outside bulk passes, each change
    ''' re-evaluates the OK button.
    ''' </summary>
    Private Sub lvSelectedMembers_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvSelectedMembers.ItemChecked
        If Not (mvarFirstPass) Then
            Me.UpdateButtonStatus()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the single column 16 pixels narrower than the list. If the column does not exist yet,
    ''' the exception is ignored.
    ''' </summary>
    Private Sub lvSelectedMembers_Resize(ByVal MySender As Object, ByVal e As EventArgs) Handles lvSelectedMembers.Resize
        Try
            Me.lvSelectedMembers.Columns(0).Width = (Me.lvSelectedMembers.Width - 16)
        Catch Ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Hide is used instead of Close, so the caller can still read DialogOk and ParserObjects from
    ''' the form.
    ''' </summary>
    Private Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        mvarDialogOk = True
        Me.Hide()
    End Sub

    Private Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Empty handler, so both the Help button and F1 do nothing.
    ''' </summary>
    Private Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click
    End Sub

    ''' <summary>
    ''' Also called directly by both Initialise overloads with a Nothing sender. The flag suppresses
    ''' the per-item handler, and one UpdateButtonStatus call runs at the end.
    ''' </summary>
    Private Sub OnButtonCheckAll(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCheckAll.Click
        Dim CurrItem As ListViewItem

        Me.mvarFirstPass = True

        Try
            If Not (Me.lvSelectedMembers.Items Is Nothing) AndAlso (Me.lvSelectedMembers.Items.Count > 0) Then
                For Each CurrItem In Me.lvSelectedMembers.Items
                    CurrItem.Checked = True
                Next
            End If
        Catch Ex As Exception
        End Try

        ' The flag is reset after the Try block, so an exception inside the loop cannot leave
        ' button updates suppressed.
        Me.mvarFirstPass = False

        Me.UpdateButtonStatus()

    End Sub

    Private Sub OnButtonUncheckall(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonUncheckall.Click
        Dim CurrItem As ListViewItem

        Me.mvarFirstPass = True

        Try
            If Not (Me.lvSelectedMembers.Items Is Nothing) AndAlso (Me.lvSelectedMembers.Items.Count > 0) Then
                For Each CurrItem In Me.lvSelectedMembers.Items
                    CurrItem.Checked = False
                Next
            End If
        Catch Ex As Exception
        End Try

        Me.mvarFirstPass = False

        Me.UpdateButtonStatus()

    End Sub

    ''' <summary>
    ''' For example, three items all unchecked give a count of 0, which disables OK. The KeyDown
    ''' handler then also ignores Return.
    ''' </summary>
    Private Sub UpdateButtonStatus()
        Me.ButtonOK.Enabled = (Me.lvSelectedMembers.CheckedItems.Count > 0)
    End Sub

    ''' <summary>
    ''' Shadows hides any base member of the same name. The getter maps the current VisualStyle back
    ''' to the enum, and any style outside the six listed reports Office2007Blue.
    ''' </summary>
    Public Shadows Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            Select Case Me.VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    ColorSchema = ColorSchemaEnum.Office2007Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    ColorSchema = ColorSchemaEnum.Office2007Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    ColorSchema = ColorSchemaEnum.Office2007Silver
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    ColorSchema = ColorSchemaEnum.Office2010Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    ColorSchema = ColorSchemaEnum.Office2010Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    ColorSchema = ColorSchemaEnum.Office2010Silver
                Case Else
                    ColorSchema = ColorSchemaEnum.Office2007Blue
            End Select
        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
            ' A value outside the six cases leaves both VisualStyle and the MainMenu color
            ' unchanged.
            Select Case MyValue
                Case ColorSchemaEnum.Office2007Blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    Me.MainMenu.BackColor = SkinColorConstants.BackColor_Blue2007
                Case ColorSchemaEnum.Office2007Silver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    Me.MainMenu.BackColor = SkinColorConstants.BackColor_Silver2007
                Case ColorSchemaEnum.Office2007Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    Me.MainMenu.BackColor = SkinColorConstants.BackColor_Black2007
                Case ColorSchemaEnum.Office2010Blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    Me.MainMenu.BackColor = SkinColorConstants.BackColor_Blue2010
                Case ColorSchemaEnum.Office2010Silver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    Me.MainMenu.BackColor = SkinColorConstants.BackColor_Silver2010
                Case ColorSchemaEnum.Office2010Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    Me.MainMenu.BackColor = SkinColorConstants.BackColor_Black2010
            End Select

            ' Reads back through the getter, so the list colors follow the style actually in
            ' effect. For example, if VisualStyle is none of the six, the getter returns
            ' Office2007Blue and the list gets the Blue2007 colors.
            Select Case Me.ColorSchema
                Case ColorSchemaEnum.Office2007Blue
                    Me.lvSelectedMembers.BackColor = SkinColorConstants.BackColor_Blue2007
                    Me.lvSelectedMembers.ForeColor = SkinColorConstants.Blue_Control_ForeColor
                Case ColorSchemaEnum.Office2007Silver
                    Me.lvSelectedMembers.ForeColor = SkinColorConstants.Silver_Control_ForeColor
                    Me.lvSelectedMembers.BackColor = SkinColorConstants.BackColor_Silver2007
                Case ColorSchemaEnum.Office2007Black
                    ' Both black schemes use a fixed mid-gray of 128,128,128 for the list
                    ' background instead of a SkinColorConstants value.
                    Me.lvSelectedMembers.BackColor = Color.FromArgb(128, 128, 128)
                    Me.lvSelectedMembers.ForeColor = SkinColorConstants.Black_Control_ForeColor
                Case ColorSchemaEnum.Office2010Blue
                    Me.lvSelectedMembers.ForeColor = SkinColorConstants.Blue_Control_ForeColor
                    Me.lvSelectedMembers.BackColor = SkinColorConstants.BackColor_Blue2010
                Case ColorSchemaEnum.Office2010Silver
                    Me.lvSelectedMembers.ForeColor = SkinColorConstants.Silver_Control_ForeColor
                    Me.lvSelectedMembers.BackColor = SkinColorConstants.BackColor_Silver2010
                Case ColorSchemaEnum.Office2010Black
                    Me.lvSelectedMembers.BackColor = Color.FromArgb(128, 128, 128)
                    Me.lvSelectedMembers.ForeColor = SkinColorConstants.Black_Control_ForeColor
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Routes keys through the same handlers as the buttons. Return accepts only while OK is
    ''' enabled, F1 calls the Help handler, and Escape cancels.
    ''' </summary>
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim keyPressed As Keys = e.KeyCode
        If keyPressed = Keys.Return Then
            If Me.ButtonOK.Enabled Then
                Me.OnButtonOkClick(Nothing, EventArgs.Empty)
            End If
        ElseIf keyPressed = Keys.F1 Then
            Me.OnButtonHelpClick(Nothing, EventArgs.Empty)
        ElseIf keyPressed = Keys.Escape Then
            Me.OnButtonCancelClick(Nothing, EventArgs.Empty)
        End If
    End Sub

End Class
End Namespace
