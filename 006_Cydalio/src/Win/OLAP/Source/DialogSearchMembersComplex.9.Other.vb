' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1InputPanel
Imports Cydalio.Win.Controls
Imports System.Windows.Forms

Namespace Win.OLAP.Source
Partial Public Class DialogSearchMembersComplex

' Moved out of the piece: written for another designer of the dialog (controls, enum values and helpers its
' InitializeComponent does not create: tab pages, rpcb*/cbo*Operator boxes, lvwSearch, nudMaxSearchMembers, FilterOptionEnum
' None/All/KEEP/IsEqualTo/SearchOwner...) and wired to nothing; DialogSearchMembersComplex.Gaps.vb holds what callers use.

    Private Sub FillMemberPropertyValues(ByVal MyComboBox As C1.Win.C1InputPanel.InputComboBox)
        ' Rebuilds the combo from the owner's level properties. It reads the previously chosen
        ' LevelProperty from the combo's Tag and, if a property with the same name is listed
        ' again, puts that name back in the text. String.Equals is case-sensitive, so "Color" and
        ' "color" do not match.
        MyComboBox.Items.Clear()
        MyComboBox.Text = String.Empty
        Dim mvarSelected As LevelProperty = Nothing
        If Not MyComboBox.Tag Is Nothing Then
            mvarSelected = TryCast(MyComboBox.Tag, LevelProperty)
        End If
        'Adjust the member property value list
        If mvarOwner.GetType Is GetType(Hierarchy) Then
            Dim mvarProperty As LevelProperty
            Dim mvarH As Hierarchy = CType(mvarOwner, Hierarchy)
            If Not mvarH Is Nothing Then
                If Not mvarH.LevelProperties Is Nothing AndAlso mvarH.LevelProperties.Count > 0 Then
                    Dim myInputOption As InputOption
                    'Fill the combobox with the member property values
                    For Each mvarProperty In mvarH.LevelProperties
                        myInputOption = New InputOption(mvarProperty.Name)
                        myInputOption.Tag = mvarProperty
                        MyComboBox.Items.Add(myInputOption)
                        If Not mvarSelected Is Nothing AndAlso String.Equals(mvarSelected.Name, mvarProperty.Name) Then
                            MyComboBox.Text = mvarProperty.Name
                        End If
                    Next
                End If
            End If
        ElseIf mvarOwner.GetType Is GetType(Level) Then
            Dim mvarProperty As LevelProperty
            ' This local mvarLevel hides the field of the same name only inside this branch. The
            ' Member branch below reads the field.
            Dim mvarLevel As Level = CType(mvarOwner, Level)
            If Not mvarLevel Is Nothing Then
                If Not mvarLevel.LevelProperties Is Nothing AndAlso mvarLevel.LevelProperties.Count > 0 Then
                    Dim myInputOption As InputOption
                    'Fill the combobox with the member property values
                    For Each mvarProperty In mvarLevel.LevelProperties
                        myInputOption = New InputOption(mvarProperty.Name)
                        myInputOption.Tag = mvarProperty
                        MyComboBox.Items.Add(myInputOption)
                        If Not mvarSelected Is Nothing AndAlso String.Equals(mvarSelected.Name, mvarProperty.Name) Then
                            MyComboBox.Text = mvarProperty.Name
                        End If
                    Next
                End If
            End If
        ElseIf mvarOwner.GetType Is GetType(Member) Then
            ' A Member owner needs both mvarMember and mvarLevel, and uses the properties of
            ' mvarLevel's parent level. With no parent level the combo stays empty.
            If mvarMember Is Nothing Then
                Exit Sub
            End If
            If mvarLevel Is Nothing Then
                Exit Sub
            End If
            If Not mvarLevel.ParentLevel Is Nothing Then
                Dim mvarProperty As LevelProperty
                Dim mvarParent As Level = mvarLevel.ParentLevel
                If Not mvarParent Is Nothing Then
                    If Not mvarParent.LevelProperties Is Nothing AndAlso mvarParent.LevelProperties.Count > 0 Then
                        Dim myInputOption As InputOption
                        'Fill the combobox with the member property values
                        For Each mvarProperty In mvarParent.LevelProperties
                            myInputOption = New InputOption(mvarProperty.Name)
                            myInputOption.Tag = mvarProperty
                            MyComboBox.Items.Add(myInputOption)
                            If Not mvarSelected Is Nothing AndAlso String.Equals(mvarSelected.Name, mvarProperty.Name) Then
                                MyComboBox.Text = mvarProperty.Name
                            End If
                        Next
                    End If
                End If
            End If
        End If
        ' If no earlier choice matched, the first item is selected and its property stored in Tag.
        ' For example, with a Tag of "Color" and items "Size" and "Color", the text becomes
        ' "Color"; if "Color" is gone, "Size" is selected and its property becomes the new Tag.
        If String.IsNullOrEmpty(MyComboBox.Text) Then
            If MyComboBox.Items.Count > 0 Then
                'sets the selected item
                MyComboBox.SelectedIndex = 0
                MyComboBox.Tag = MyComboBox.Items(0).Tag
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both handlers call Checkall(Me) on every change, except while mvarFirstPass is True.
    ''' </summary>
    Private Sub rbSelectAll_CheckedChanged(ByVal MySender As Object, ByVal e As System.EventArgs)
        If Not mvarFirstPass Then
            Checkall(Me)
        End If
    End Sub

    Private Sub lvSelectedMembers_ItemChecked(ByVal MySender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs)
        If Not mvarFirstPass Then
            Checkall(Me)
        End If
    End Sub

    ''' <summary>
    ''' In find mode the dialog stays open, with a message, until at least one member is selected.
    ''' </summary>
    Private Sub OnButtonOkClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If mvarIsFind Then
            If lvSelectedMembers.Items.Count <= 0 Then
                MessageBoxEx.Show("Atleast 1 member should be selected", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        End If

        ' Maps the checked radio to mvarFilterOption. If none of the four is checked, the previous
        ' value is kept.
        If rbMembersInAll.Checked = True Then
            'Select All
            mvarFilterOption = FilterOptionEnum.ALL
        ElseIf rbMembersKeepOnly.Checked = True Then
            'Keep only
            mvarFilterOption = FilterOptionEnum.KEEP
        ElseIf rbMembersInNone.Checked = True Then
            'Select None    
            mvarFilterOption = FilterOptionEnum.REMOVE
        ElseIf rbMembersInSelected.Checked = True Then
            'Select members
            mvarFilterOption = FilterOptionEnum.SELECTED
        End If
        ' mvarDialogOk is set only on this path, after the selection check above has passed.
        Me.Close()
        mvarDialogOk = True
    End Sub

End Class
End Namespace
