Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
    ' Members of DialogSearchMembersComplex that its callers and constructors use and that no
    ' piece holds for the designer its InitializeComponent creates: written from them.
    Partial Public Class DialogSearchMembersComplex

        ''' <summary>
        ''' Entry point for a member: the search starts at the member's level.
        ''' </summary>
        Public Sub New(ByVal MyMember As Member, ByVal myColorSchema As Cydalio.Common.Constants.ColorSchemaEnum, Optional ByVal MyFind As Boolean = False)
            MyBase.New()
            InitializeComponent()
            Me.mvarFirstPass = True
            Me.SuspendLayout()
            Me.mvarOwner = MyMember
            Me.mvarMember = MyMember
            Me.mvarLevel = MyMember.Level
            Me.mvarHierarchy = MyMember.Hierarchy
            AutoFitUserControl()
            Me.KeyPreview = True
            ApplyColorSchema(myColorSchema)
            Me.mvarFilterOption = FilterOptionEnum.Undefined
            Me.mvarIsFind = MyFind
            Me.SearchComplex()
            Me.mvarFirstPass = False
            Me.ResumeLayout()
        End Sub

        ' The dialog keeps at least the size its designer gives it.
        Private Sub AutoFitUserControl()
            Me.MinimumSize = Me.Size
        End Sub

        Private Sub ApplyColorSchema(ByVal MyColorSchema As Cydalio.Common.Constants.ColorSchemaEnum)
            Me.ColorSchema = MyColorSchema
        End Sub

        ''' <summary>
        ''' Prepares the search: the levels of the hierarchy (the start level selected), the
        ''' conditions a member's name can meet, all members offered, and the buttons wired.
        ''' </summary>
        Private Sub SearchComplex()
            Me.Text = If(mvarHierarchy Is Nothing, Me.Text, "Search members of " & mvarHierarchy.Name)
            cboLevels.Items.Clear()
            If mvarHierarchy IsNot Nothing Then
                For Each MyLevel As Level In mvarHierarchy.Levels
                    cboLevels.Items.Add(New C1.Win.C1InputPanel.InputOption() With {.Text = MyLevel.Name})
                    If MyLevel Is mvarLevel Then cboLevels.SelectedIndex = cboLevels.Items.Count - 1
                Next
                If cboLevels.SelectedIndex < 0 AndAlso cboLevels.Items.Count > 0 Then cboLevels.SelectedIndex = 0
            End If
            For Each MyCombo As C1.Win.C1InputPanel.InputComboBox In New C1.Win.C1InputPanel.InputComboBox() {cboCondition, cboCondition2, cboCondition3}
                MyCombo.Items.Clear()
                For Each MyName As String In New String() {"Equals", "BeginsWith", "EndsWith", "Contains"}
                    MyCombo.Items.Add(New C1.Win.C1InputPanel.InputOption() With {.Text = MyName})
                Next
                MyCombo.SelectedIndex = 3
            Next
            For Each MyCombo As C1.Win.C1InputPanel.InputComboBox In New C1.Win.C1InputPanel.InputComboBox() {CboConnector2, CboConnector3}
                MyCombo.Items.Clear()
                MyCombo.Items.Add(New C1.Win.C1InputPanel.InputOption() With {.Text = "And"})
                MyCombo.Items.Add(New C1.Win.C1InputPanel.InputOption() With {.Text = "Or"})
                MyCombo.SelectedIndex = 0
            Next
            rbSelectAll.Checked = True
            AddHandler ButtonSearch.Click, AddressOf OnSearch
            AddHandler ButtonOK.Click, AddressOf OnOk
            AddHandler ButtonCancel.Click, AddressOf OnCancel
        End Sub

        ' The level the search runs on: the one picked in the levels box.
        Private ReadOnly Property SearchLevel As Level
            Get
                If mvarHierarchy Is Nothing OrElse cboLevels.SelectedIndex < 0 Then Return mvarLevel
                Return mvarHierarchy.Levels(cboLevels.SelectedIndex)
            End Get
        End Property

        ''' <summary>
        ''' The search as the boxes state it: the first condition on the members' names at the
        ''' chosen level, and the second and third when they are ticked, joined by their
        ''' connectors; each limited to the most members asked for.
        ''' </summary>
        Public ReadOnly Property SearchConditions() As SearchConditions
            Get
                Dim MyResult As New SearchConditions
                Dim MyLevel As Level = Me.SearchLevel
                If MyLevel Is Nothing Then Return MyResult
                MyResult.Add(New SearchCondition(MyLevel, SearchOperatorTypeEnum.OperatorNone, ConditionOf(cboCondition), txtSearchString.Text, Me.MaxMembers))
                If chkMore.Checked Then
                    MyResult.Add(New SearchCondition(MyLevel, ConnectorOf(CboConnector2), ConditionOf(cboCondition2), txtSearchString2.Text, Me.MaxMembers))
                    If chkMore2.Checked Then
                        MyResult.Add(New SearchCondition(MyLevel, ConnectorOf(CboConnector3), ConditionOf(cboCondition3), txtSearchString3.Text, Me.MaxMembers))
                    End If
                End If
                Return MyResult
            End Get
        End Property

        Private Shared Function ConditionOf(ByVal MyCombo As C1.Win.C1InputPanel.InputComboBox) As SearchConditionTypeEnum
            Return CType([Enum].Parse(GetType(SearchConditionTypeEnum), MyCombo.Text), SearchConditionTypeEnum)
        End Function

        Private Shared Function ConnectorOf(ByVal MyCombo As C1.Win.C1InputPanel.InputComboBox) As SearchOperatorTypeEnum
            Return If(MyCombo.Text = "Or", SearchOperatorTypeEnum.OperatorOr, SearchOperatorTypeEnum.OperatorAnd)
        End Function

        ' Lists the members the search finds, ticked, for the user to keep or drop.
        Private Sub OnSearch(ByVal MySender As Object, ByVal e As EventArgs)
            Dim MyLevel As Level = Me.SearchLevel
            If MyLevel Is Nothing Then Exit Sub
            Dim MyFound As Members = MyLevel.Cube.Members(Me.SearchConditions)
            lvSelectedMembers.BeginUpdate()
            lvSelectedMembers.Items.Clear()
            If MyFound IsNot Nothing Then
                For Each MyMember As Member In MyFound
                    Dim MyItem As New ListViewItem(MyMember.Caption)
                    MyItem.Tag = MyMember
                    MyItem.Checked = True
                    lvSelectedMembers.Items.Add(MyItem)
                Next
            End If
            lvSelectedMembers.EndUpdate()
        End Sub

        ' The filter option is the one picked; in find mode at least one member must be listed.
        Private Sub OnOk(ByVal MySender As Object, ByVal e As EventArgs)
            If mvarIsFind AndAlso lvSelectedMembers.Items.Count <= 0 Then
                MessageBox.Show("At least one member should be selected", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If rbSelectAll.Checked Then
                mvarFilterOption = FilterOptionEnum.SelectAll
            ElseIf rbFirstX.Checked Then
                mvarFilterOption = FilterOptionEnum.FirstX
            ElseIf rbLastX.Checked Then
                mvarFilterOption = FilterOptionEnum.LastX
            ElseIf rbCustom.Checked Then
                mvarFilterOption = FilterOptionEnum.Custom
            End If
            mvarDialogOk = True
            Me.Close()
        End Sub

        Private Sub OnCancel(ByVal MySender As Object, ByVal e As EventArgs)
            mvarDialogOk = False
            Me.Close()
        End Sub

    End Class
End Namespace
