' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports System.Windows.Forms
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports C1.Win.C1InputPanel
Imports Cydalio.Common.Utilities
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Engine
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
Partial Public Class DialogSearchMembersComplex

' Moved out of the piece: written for another designer of the dialog (controls, enum values and helpers its
' InitializeComponent does not create: tab pages, rpcb*/cbo*Operator boxes, lvwSearch, nudMaxSearchMembers, FilterOptionEnum
' None/All/KEEP/IsEqualTo/SearchOwner...) and wired to nothing; DialogSearchMembersComplex.Gaps.vb holds what callers use.

    Private Sub OnButtonSearchClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' These locals shadow the class fields of the same names, so nothing assigned to them in
        ' this method reaches the fields.
        Dim mvarLevel As Level
        Dim mvarMember As Member
        Dim mvarHierarchy As Hierarchy
        Dim oCVSetName As CVMember
        Dim strSetName As String
        Dim oSearchConditions As SearchConditions
        Dim oOLAPMembers As Members
        Dim strMDXQuery As String
        Dim oLVI As ListViewItem
        Dim bResult As Boolean

        ' Without an owner there is no base set to search, so nothing happens.
        If mvarOwner Is Nothing Then Exit Sub

        ' While mvarFirstPass is True, txtSearchString_TextChanged skips SetSearchConditions; it
        ' is set back to False at the end of this method.
        mvarFirstPass = True

        oSearchConditions = CType(Me.SearchConditions, SearchConditions)

        strSetName = String.Empty
        oCVSetName = Nothing

        ' The owner's exact type picks the base set: a Member gives its CHILDREN, a Level or
        ' Hierarchy gives its ALLMEMBERS. For example, a level whose BracketedNameUID is
        ' [Product].[Category] gives [Product].[Category].ALLMEMBERS.
        Select Case True
            Case mvarOwner.GetType() Is GetType(Member)
                strSetName = CType(mvarOwner, Member).BracketedNameUID + ".CHILDREN"
                mvarMember = CType(mvarOwner, Member)
                oCVSetName = New CVMember(mvarMember, MemberOption.IsUnique)
            Case mvarOwner.GetType() Is GetType(Level)
                strSetName = CType(mvarOwner, Level).BracketedNameUID + ".ALLMEMBERS"
                mvarLevel = CType(mvarOwner, Level)
                oCVSetName = New CVMember(mvarLevel)
            Case mvarOwner.GetType() Is GetType(Hierarchy)
                strSetName = CType(mvarOwner, Hierarchy).BracketedNameUID + ".ALLMEMBERS"
                mvarHierarchy = CType(mvarOwner, Hierarchy)
                oCVSetName = New CVMember(mvarHierarchy)
        End Select

        ' When there is at least one search condition and a CVMember was built, the set becomes
        ' that CVMember's SetNameMD with the conditions applied; otherwise the plain set from
        ' above is used.
        bResult = oSearchConditions Is Nothing = False AndAlso oSearchConditions.Count > 0 AndAlso oCVSetName Is Nothing = False
        If bResult = True Then
            oCVSetName.SearchConditions = oSearchConditions
            strSetName = oCVSetName.SetNameMD
        End If

        ' The query tokens are joined with "|", e.g. SELECT|{|set}|ON AXIS(0)|FROM|[Sales] for a
        ' cube named Sales.
        If String.IsNullOrEmpty(strSetName) = False Then
            strMDXQuery = ""
            strMDXQuery = strMDXQuery + "SELECT|"
            strMDXQuery = strMDXQuery + "{|"
            strMDXQuery = strMDXQuery + strSetName
            strMDXQuery = strMDXQuery + "}|"
            strMDXQuery = strMDXQuery + "ON AXIS(0)|"
            strMDXQuery = strMDXQuery + "FROM|"
            strMDXQuery = strMDXQuery + "[" + Me.Connection.Cube.Name + "]"

            '-------------------------
            'Get members
            '-------------------------
            oOLAPMembers = Me.Connection.Cube.GetMembers(Me.Connection, strMDXQuery)

            '-------------------------
            'fill listview
            '-------------------------
            If oOLAPMembers Is Nothing = False AndAlso oOLAPMembers.Count > 0 Then
                ' The list is cleared only when members came back; a Nothing or empty result
                ' leaves the earlier results on screen.
                lvSelectedMembers.Items.Clear()
                lvSelectedMembers.BeginUpdate()
                ' Each returned member becomes a row whose text is its bracketed display name.
                For Each mvarMember In oOLAPMembers
                    oLVI = lvSelectedMembers.Items.Add(mvarMember.BracketedNameDisplay)
                    ' A second column with the same display name is added only when the member has
                    ' a Name.
                    If mvarMember.Name Is Nothing = False Then
                        oLVI.SubItems.Add(mvarMember.BracketedNameDisplay)
                    End If
                    ' The row's Tag keeps the Member object itself, not just its name.
                    oLVI.Tag = mvarMember
                Next
                lvSelectedMembers.EndUpdate()
            End If
        End If

        ' The conditions are rebuilt after the search, then the flag is cleared so that later text
        ' changes rebuild them again.
        Me.SetSearchConditions()
        mvarFirstPass = False
    End Sub

    ''' <summary>
    ''' Rebuilds the conditions on every text change, except while mvarFirstPass is True during
    ''' construction or a search.
    ''' </summary>
    Private Sub txtSearchString_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If mvarFirstPass = False Then
            Me.SetSearchConditions()
        End If
    End Sub

    ''' <summary>
    ''' Escape cancels and F1 opens the about box; Enter runs the search only while ButtonSearch is
    ''' enabled.
    ''' </summary>
    Private Sub DialogPopupCreateFile_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs)
        Dim kXp As Keys
        kXp = e.KeyCode
        Dim bPassTest As Boolean

        If kXp = Keys.Escape Then
            Me.btnCancel_Click(Nothing, EventArgs.Empty)
        ElseIf kXp = Keys.F1 Then
            Me.AboutBox_Click(Nothing, EventArgs.Empty)
        ElseIf kXp = Keys.Enter Then
            bPassTest = Not Me.ButtonSearch.Enabled
            If bPassTest = True Then
                Exit Sub
            End If
            Me.Search_Click(Nothing, EventArgs.Empty)
        End If
    End Sub

End Class
End Namespace
