Imports Cydalio.Common
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Actions
Imports Cydalio.Win.OLAP.Objects
Imports Cydalio.Win.OLAP.Source.Operations.ExcelView

Namespace Win.OLAP.Source
    Partial Public Class FormFunctions
        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements Common.IColorSchema


        ''' <summary>
        ''' Cascade rule: each selector is editable and visible only when the one before it is
        ''' visible and its own box is ticked. The steps must run in this order, because each one
        ''' reads the visibility set by the step before it.
        ''' </summary>
        Private Sub CheckValues()
            Dim MyVisible As Boolean
            Dim MyExists As Boolean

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

            ' If the first selector is hidden, the second and third are hidden too, whatever their
            ' boxes say.
            MyExists = (cboMember1.Visibility = C1.Win.C1InputPanel.Visibility.Hidden)
            If MyExists Then
                cboMember2.ReadOnly = True
                cboMember2.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
                cboMember3.ReadOnly = True
                cboMember3.Visibility = C1.Win.C1InputPanel.Visibility.Hidden
            End If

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
        ''' Fills up to three slots in the order the captions arrive. Captions after the third
        ''' filled slot are ignored.
        ''' </summary>
        Private Sub PrepareGridMembers(ByRef MyMembers As CPStrings)
            ' Slots are cleared first because a slot counts as free only while its Tag is Nothing.
            txtMember1.Text = String.Empty
            txtMember2.Text = String.Empty
            txtMember3.Text = String.Empty
            txtMember1.Tag = Nothing
            txtMember2.Tag = Nothing
            txtMember3.Tag = Nothing
            ' Exits before CheckValues, so the selectors keep whatever visibility they had before.
            If MembersByCaption Is Nothing Then Exit Sub
            Try
                ' The first box shows whenever any caption is given, even if none of them resolve.
                chkMember1.Visible = (MyMembers.Count > 0)
                Dim MyFound As Boolean
                Dim MyCheck As Boolean
                Dim MyMember As Connectors.Olap.Member
                Dim MyCalculatedMember As CalculatedMember = Nothing
                Dim MyCaption As String
                For Each MyCaption In MyMembers
                    MyMember = Nothing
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
                        ' A calculated member is tried only when no plain member has this caption.
                        ' A caption matching neither takes no slot, so the next match moves up.
                        MyCalculatedMember = Nothing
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
                ' Any error stops the filling. Slots already filled stay as they are, and
                ' CheckValues below still runs.
                Dim MyException As Exception = ex
            End Try
            CheckValues()
        End Sub

    End Class
End Namespace
