' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Actions
Imports Cydalio.Win.OLAP.Objects
Imports Cydalio.Win.OLAP.Source.Operations.ExcelView

Namespace Win.OLAP.Source
    Partial Public Class FormFunctions

' Moved out of FormFunctions.10.vb: members that nothing reaches (no caller and no handler wiring them), written for another
' designer of the dialog (controls and helpers its InitializeComponent does not create).

        Public ReadOnly Property MeasuresByCaption() As CVMeasures

            Get

                ' mvarQueryMeasures is created on first read and acts as a cache. Once it holds
                ' measures, the Count check returns it at once. While it stays empty, each read
                ' walks the cube again.
                If mvarQueryMeasures Is Nothing Then mvarQueryMeasures = New CVMeasures
                If mvarQueryMeasures.Count > 0 Then Return mvarQueryMeasures
                ' With no cube or no dimensions, the empty collection is returned as it is.
                If mvarCube Is Nothing OrElse mvarCube.Dimensions Is Nothing OrElse mvarCube.Dimensions.Count <= 0 Then
                    Return mvarQueryMeasures
                End If
                ' Only the first hierarchy of the first dimension is searched, through the measure
                ' groups its levels carry.
                Dim MyLevels As Levels = CType(mvarCube.Dimensions(0).Hierarchies(0).Levels, Levels)
                Dim MyExists As Boolean = If(MyLevels Is Nothing, False, (MyLevels.Count > 0))
                If MyExists Then
                    For Each MyLevel As Connectors.Olap.Level In MyLevels
                        ' The first pass for each level uses MeasureGroups with no argument, and
                        ' each measure is added. A measure flagged IsDefault is also shown in
                        ' txtMeasure, with the measure itself as Tag. If several are flagged, the
                        ' last one read stays shown.
                        Dim MyMeasureGroups As MeasureGroups = CType(MyLevel.MeasureGroups, MeasureGroups)
                        Dim MyMeasureGroup As MeasureGroup
                        MyExists = If(MyMeasureGroups Is Nothing, False, (MyMeasureGroups.Count > 0))
                        If MyExists Then
                            For Each MyMeasureGroup In MyMeasureGroups
                                MyExists = If(MyMeasureGroup.Measures(False) Is Nothing, False, MyMeasureGroup.Measures(False).Count > 0)
                                If MyExists Then
                                    For Each oMeasure As Measure In MyMeasureGroup.Measures(False)
                                        If oMeasure.IsDefault Then
                                            txtMeasure.Text = oMeasure.Caption
                                            txtMeasure.Tag = oMeasure
                                        End If
                                        mvarQueryMeasures.Add(oMeasure)
                                    Next
                                End If

                            Next
                        End If

                        ' The second pass for each level uses MeasureGroups(False). These measures
                        ' are added as well but are never put in txtMeasure.
                        MyMeasureGroups = CType(MyLevel.MeasureGroups(False), MeasureGroups)
                        MyExists = If(MyMeasureGroups Is Nothing, False, (MyMeasureGroups.Count > 0))

                        If MyExists Then
                            For Each MyMeasureGroup In MyMeasureGroups
                                MyExists = If(MyMeasureGroup.Measures(False) Is Nothing, False, MyMeasureGroup.Measures(False).Count > 0)
                                If MyExists Then
                                    For Each oMeasure As Measure In MyMeasureGroup.Measures(False)
                                        mvarQueryMeasures.Add(oMeasure)
                                    Next
                                End If

                            Next
                        End If

                    Next
                End If
                Return mvarQueryMeasures

            End Get
        End Property

' Moved out of FormFunctions.10.vb: CheckValues and PrepareGridMembers as written for another designer of the dialog (chkMember1-3, cboMember1-3,
' txtMember1, a MembersByCaption member lookup that exists nowhere); FormFunctions.Gaps.vb writes both plainly over the member groups
' InitializeComponent creates (ChkIncludeMembers/chkMore/chkMore2, GroupMembers/txtMember/btnMember and their 2 and 3).
        ''' <summary>
        ''' Cascade rule: each selector is editable and visible only when the one before it is
        ''' visible and its own box is ticked. The steps must run in this order, because each one
        ''' reads the visibility set by the step before it.
        ''' </summary>
        Private Sub CheckValues()
            Dim MyVisible As Boolean
            Dim MyExists As Boolean

            ' Step 1: a hidden chkMember1 hides cboMember1 whatever its Checked value is.
            MyVisible = chkMember1.Visible
            If MyVisible Then
                MyExists = chkMember1.Checked
                If MyExists Then
                    cboMember1.ReadOnly = False
                    cboMember1.Visibility = C1.Win.C1InputPanel.Visibility.Visible
                Else
                    cboMember1.ReadOnly = True
                    cboMember1.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
                End If
            Else
                cboMember1.ReadOnly = True
                cboMember1.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
            End If

            ' A hidden first selector hides the second and third at once, so the later steps start
            ' from hidden.
            MyExists = (cboMember1.Visibility = C1.Win.C1InputPanel.Visibility.Hidden)
            If MyExists Then
                cboMember2.ReadOnly = True
                cboMember2.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
                cboMember3.ReadOnly = True
                cboMember3.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
            End If

            ' Step 2 reads cboMember1's visibility from step 1, and when the second selector is
            ' not shown the third is hidden too. Example: chkMember1 ticked, chkMember2 unticked
            ' and chkMember3 ticked leave cboMember1 visible, with cboMember2 and cboMember3
            ' hidden.
            MyExists = If(cboMember1.Visibility = C1.Win.C1InputPanel.Visibility.Visible, chkMember2.Checked, False)
            If MyExists Then
                cboMember2.ReadOnly = False
                cboMember2.Visibility = C1.Win.C1InputPanel.Visibility.Visible
            Else
                cboMember2.ReadOnly = True
                cboMember2.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
                cboMember3.ReadOnly = True
                cboMember3.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
            End If

            ' Step 3 reads cboMember2's visibility from step 2, so chkMember3 counts only when
            ' both earlier selectors are shown.
            MyExists = If(cboMember2.Visibility = C1.Win.C1InputPanel.Visibility.Visible, chkMember3.Checked, False)
            If MyExists Then
                cboMember3.ReadOnly = False
                cboMember3.Visibility = C1.Win.C1InputPanel.Visibility.Visible
            Else
                cboMember3.ReadOnly = True
                cboMember3.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
            End If
        End Sub

        ''' <summary>
        ''' The three txtMember slots are filled from a list of captions, and then CheckValues runs.
        ''' A slot whose Tag is Nothing counts as free, which is why all three are cleared first.
        ''' Each caption that is found goes into the first free slot.
        ''' </summary>
        Private Sub PrepareGridMembers(ByRef MyMembers As CPStrings)
            txtMember1.Text = String.Empty
            txtMember2.Text = String.Empty
            txtMember3.Text = String.Empty
            txtMember1.Tag = Nothing
            txtMember2.Tag = Nothing
            txtMember3.Tag = Nothing
            ' With no lookup, the slots stay empty and CheckValues is not called.
            If MembersByCaption Is Nothing Then Exit Sub
            Try
                ' chkMember1 is shown only for a non-empty list, and CheckValues then hides
                ' cboMember1 when the list is empty.
                chkMember1.Visible = (MyMembers.Count > 0)
                Dim MyFound As Boolean
                Dim MyCheck As Boolean
                Dim MyMember As Connectors.Olap.Member
                Dim MyCalculatedMember As CalculatedMember = Nothing
                Dim MyCaption As String
                For Each MyCaption In MyMembers
                    MyMember = Nothing
                    ' Each caption is looked up first as a plain member and, only if that fails,
                    ' as a calculated member. A caption that is neither is skipped and uses no
                    ' slot. Example: with captions A, B, C, D, E and B unknown, A, C and D fill
                    ' slots 1 to 3, and E finds no free slot and is left out.
                    MyMember = CType(MembersByCaption.Member(MyCaption), Connectors.Olap.Member)
                    MyFound = Not MyMember Is Nothing
                    If MyFound Then
                        MyCheck = txtMember1.Tag Is Nothing
                        If MyCheck Then
                            txtMember1.Text = MyMember.Caption
                            txtMember1.Tag = MyMember
                        Else
                            MyCheck = txtMember2.Tag Is Nothing
                            If MyCheck Then
                                txtMember2.Text = MyMember.Caption
                                txtMember2.Tag = MyMember
                            Else
                                MyCheck = txtMember3.Tag Is Nothing
                                If MyCheck Then
                                    txtMember3.Text = MyMember.Caption
                                    txtMember3.Tag = MyMember
                                End If
                            End If
                        End If
                    Else
                        MyCalculatedMember = Nothing
                        ' Calculated members follow the same slot order as plain members, but the
                        ' Tag holds the CalculatedMember object rather than a Member.
                        MyCalculatedMember = CType(MembersByCaption.CalculatedMember(MyCaption), CalculatedMember)
                        MyCheck = Not MyCalculatedMember Is Nothing
                        If MyCheck Then
                            MyFound = txtMember1.Tag Is Nothing
                            If MyFound Then
                                txtMember1.Text = MyCalculatedMember.Caption
                                txtMember1.Tag = MyCalculatedMember
                            Else
                                MyCheck = txtMember2.Tag Is Nothing
                                If MyCheck Then
                                    txtMember2.Text = MyCalculatedMember.Caption
                                    txtMember2.Tag = MyCalculatedMember
                                Else
                                    MyCheck = txtMember3.Tag Is Nothing
                                    If MyCheck Then
                                        txtMember3.Text = MyCalculatedMember.Caption
                                        txtMember3.Tag = MyCalculatedMember
                                    End If
                                End If
                            End If
                        End If

                    End If
                Next
            Catch ex As Exception
                ' An exception stops the loop. Slots filled up to that point keep their values,
                ' and CheckValues still runs.
                Dim MyException As Exception = ex
            End Try
            ' CheckValues runs after chkMember1's visibility is set above, because it reads that
            ' visibility.
            CheckValues()
        End Sub

End Class
End Namespace
