' Handles a context-menu command that opens a member search dialog for the Member, Level or
' Hierarchy stored in the clicked menu item's Tag, and turns the accepted result into a checked
' entry on the CaptionAxe list view. Each branch builds the search dialog from the tagged object
' plus the form's own Hierarchy, shows it modally, reads QueryOption only when the dialog was
' accepted, and disposes it in a Finally block. When conditions come back, the new entry's Tag is
' a CVMember carrying them as Criteria. With no conditions, only the Condition option still adds
' an entry, tagged with the plain object.
Imports C1.Win.C1Ribbon
Imports System.Drawing.Drawing2D
Imports C1.Win.C1FlexGrid
Imports Cydalio.OlapServer
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions
Imports C1.Win.C1Input

Namespace Win.OLAP.Source
Partial Class DialogDesignHierarchy
    Inherits C1RibbonForm
    Implements Cydalio.Common.IColorSchema

    Implements Cydalio.Common.ISuperToolTip

#Region " Menu Events "
    Private Sub OnMenuSearchMembers(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim mMenu As ToolStripMenuItem
        Dim mMember As Member
        Dim mLevel As Level
        Dim mHierarchy As Hierarchy

        ' The type test is exact, so a subclass of ToolStripMenuItem is rejected. A null sender
        ' also exits before any cast can fail.
        If MySender Is Nothing OrElse MySender.GetType Is GetType(ToolStripMenuItem) = False Then Exit Sub

        mMenu = DirectCast(MySender, ToolStripMenuItem)
        ' Without a Tag there is no member, level or hierarchy to search on, so nothing is added.
        If mMenu.Tag Is Nothing Then Exit Sub

        ' Select Case True runs each Case as a Boolean in order, and the first true one wins.
        ' Because exact runtime types are compared, a Tag of any other type, including a subclass
        ' of these, matches no case and the click does nothing.
        Select Case True
            Case mMenu.Tag.GetType Is GetType(Member)
                mMember = DirectCast(mMenu.Tag, Member)
                Dim mfrmSearchMembers = New DialogSearchMembersComplex(mMember, Me.Hierarchy, False)
                Try
                    ' The option starts at None so that a cancelled dialog matches no case below
                    ' and adds no entry.
                    Dim mOption As FilterOptionEnum = FilterOptionEnum.None

                    ' ShowDialog blocks until the user closes the dialog. The dialog object stays
                    ' alive, so IsAccepted, QueryOption and Conditions can still be read until the
                    ' Finally block disposes it.
                    mfrmSearchMembers.ShowDialog(Me)
                    If mfrmSearchMembers.IsAccepted Then
                        mOption = mfrmSearchMembers.QueryOption
                    End If
                    Select Case mOption
                        Case FilterOptionEnum.Condition
                            Dim mCondition As SearchConditions
                            ' DirectCast lets Nothing through, which the next test catches. A
                            ' non-null result of another type would throw here.
                            mCondition = DirectCast(mfrmSearchMembers.Conditions(), SearchConditions)
                            If mCondition IsNot Nothing AndAlso mCondition.Count > 0 Then
                                ' A non-empty condition set makes the entry carry a DataDesign
                                ' CVMember whose Criteria hold the conditions, instead of the bare
                                ' member.
                                Dim mLcv As New CVMember(mMember, MemberOption.DataDesign)
                                mLcv.Criteria = mCondition
                                Dim mLvi As New ListViewItem
                                mLvi.ImageIndex = 84
                                mLvi.Text = mMember.Header
                                mLvi.Tag = mLcv
                                mLvi.Checked = True
                                Me.CaptionAxe.Items.Add(mLvi)
                            Else
                                Dim mLcv As New CVMember(mMember, MemberOption.Standard)
                                ' With the Condition option but an empty or missing condition set,
                                ' the entry is still added, tagged with the Member itself, so
                                ' later code sees it as an unfiltered member.
                                Dim mLvi As New ListViewItem
                                mLvi.ImageIndex = 84
                                mLvi.Text = mMember.Header
                                mLvi.Tag = mMember
                                mLvi.Checked = True
                                Me.CaptionAxe.Items.Add(mLvi)
                            End If
                        ' Unlike the Condition case, these options add nothing when the returned
                        ' criteria are empty or missing.
                        Case FilterOptionEnum.Simple, FilterOptionEnum.Complex, FilterOptionEnum.MDX
                            Dim mCriteria As SearchConditions
                            mCriteria = DirectCast(mfrmSearchMembers.Conditions(), SearchConditions)
                            If mCriteria IsNot Nothing AndAlso mCriteria.Count > 0 Then
                                Dim mLcv As New CVMember(mMember, MemberOption.DataDesign)
                                mLcv.Criteria = mCriteria
                                Dim mLvi As New ListViewItem
                                mLvi.ImageIndex = 84
                                mLvi.Text = mMember.Header
                                mLvi.Tag = mLcv
                                mLvi.Checked = True
                                Me.CaptionAxe.Items.Add(mLvi)
                            End If
                    End Select
                Finally
                    ' Disposal runs after the results have been read, and also when adding the
                    ' entry throws.
                    If Not mfrmSearchMembers Is Nothing Then mfrmSearchMembers.Dispose()
                End Try

            ' The level branch follows the member branch, but its CVMember is built from the level
            ' alone, with no MemberOption argument.
            Case mMenu.Tag.GetType Is GetType(Level)
                mLevel = DirectCast(mMenu.Tag, Level)

                Dim mfrmSearchMembers = New DialogSearchMembersComplex(mLevel, Me.Hierarchy, False)
                Try
                    Dim mOption As FilterOptionEnum = FilterOptionEnum.None
                    mfrmSearchMembers.ShowDialog(Me)

                    ' These locals are declared once and shared by both option cases below.
                    Dim Lvi As ListViewItem, mCvm As CVMember, mCondition As SearchConditions
                    If mfrmSearchMembers.IsAccepted Then
                        mOption = mfrmSearchMembers.QueryOption
                    End If
                    Select Case mOption
                        Case FilterOptionEnum.Condition
                            'update criteria
                            mCondition = DirectCast(mfrmSearchMembers.Conditions(), SearchConditions)
                            If mCondition IsNot Nothing AndAlso mCondition.Count > 0 Then
                                mCvm = New CVMember(mLevel)
                                mCvm.Criteria = mCondition
                                Lvi = New ListViewItem
                                Lvi.ImageIndex = 84
                                Lvi.Text = mLevel.Header
                                Lvi.Tag = mCvm
                                Lvi.Checked = True
                                CaptionAxe.Items.Add(Lvi)
                            Else
                                'Insert
                                Lvi = New ListViewItem
                                ' A plain level entry takes its dimension's image index, while
                                ' every criteria entry in this method uses the same fixed index.
                                Lvi.ImageIndex = mLevel.Dimension.ImageIndex
                                Lvi.Text = mLevel.Header
                                Lvi.Tag = mLevel
                                Lvi.Checked = True
                                CaptionAxe.Items.Add(Lvi)
                            End If
                        Case FilterOptionEnum.Simple, FilterOptionEnum.Complex, FilterOptionEnum.MDX
                            'update criteria
                            Dim mLcv As CVMember, mCriteria As SearchConditions
                            mCriteria = DirectCast(mfrmSearchMembers.Conditions(), SearchConditions)
                            If mCriteria IsNot Nothing AndAlso mCriteria.Count > 0 Then
                                ' The CVMember for criteria is created fresh for each accepted
                                ' search, so repeating the search adds another entry rather than
                                ' updating an existing one.
                                mLcv = New CVMember(mLevel)
                                mLcv.Criteria = mCriteria
                                Lvi = New ListViewItem
                                Lvi.ImageIndex = 84
                                Lvi.Text = mLevel.Header
                                Lvi.Tag = mLcv
                                Lvi.Checked = True
                                CaptionAxe.Items.Add(Lvi)
                            End If
                    End Select
                Finally
                    If Not mfrmSearchMembers Is Nothing Then mfrmSearchMembers.Dispose()
                End Try

            ' mHierarchy is the object taken from the menu Tag. Me.Hierarchy, passed as the second
            ' argument, is the form's own hierarchy and gives the dialog its context.
            Case mMenu.Tag.GetType Is GetType(Hierarchy)
                mHierarchy = DirectCast(mMenu.Tag, Hierarchy)
                Dim mfrmSearchMembers = New DialogSearchMembersComplex(mHierarchy, Me.Hierarchy, False)
                Try
                    Dim mOption As FilterOptionEnum = FilterOptionEnum.None

                    mfrmSearchMembers.ShowDialog(Me)
                    If mfrmSearchMembers.IsAccepted Then
                        mOption = mfrmSearchMembers.QueryOption
                    End If
                    Select Case mOption
                        Case FilterOptionEnum.Condition
                            Dim mCondition As SearchConditions
                            mCondition = DirectCast(mfrmSearchMembers.Conditions(), SearchConditions)
                            If mCondition IsNot Nothing AndAlso mCondition.Count > 0 Then
                                Dim mLcv As New CVMember(mHierarchy)
                                mLcv.Criteria = mCondition
                                Dim mLvi As New ListViewItem
                                mLvi.ImageIndex = 84
                                mLvi.Text = mHierarchy.Header
                                mLvi.Tag = mLcv
                                mLvi.Checked = True
                                Me.CaptionAxe.Items.Add(mLvi)
                            Else
                                Dim mLvi As New ListViewItem
                                ' A plain hierarchy entry uses a different fixed image index from
                                ' the criteria entries, so the two kinds can be told apart in the
                                ' list.
                                mLvi.ImageIndex = 58
                                mLvi.Text = mHierarchy.Header
                                mLvi.Tag = mHierarchy
                                mLvi.Checked = True
                                Me.CaptionAxe.Items.Add(mLvi)
                            End If
                        Case FilterOptionEnum.Simple, FilterOptionEnum.Complex, FilterOptionEnum.MDX
                            Dim mCriteria As SearchConditions
                            mCriteria = DirectCast(mfrmSearchMembers.Conditions(), SearchConditions)
                            If mCriteria IsNot Nothing AndAlso mCriteria.Count > 0 Then
                                Dim mLcv As New CVMember(mHierarchy)
                                mLcv.Criteria = mCriteria
                                Dim mLvi As New ListViewItem
                                mLvi.ImageIndex = 84
                                mLvi.Text = mHierarchy.Header
                                mLvi.Tag = mLcv
                                mLvi.Checked = True
                                Me.CaptionAxe.Items.Add(mLvi)
                            End If
                    End Select
                Finally
                    If Not mfrmSearchMembers Is Nothing Then mfrmSearchMembers.Dispose()
                End Try

            ' A CVMember Tag is matched here but adds nothing, the same outcome as a Tag of an
            ' unmatched type.
            Case mMenu.Tag.GetType Is GetType(CVMember)

        End Select

    End Sub
#End Region

End Class

End Namespace
