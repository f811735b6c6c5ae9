' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports Cydalio.Common.Helper
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports Cydalio.Common.Global
Imports Cydalio.Connectors.Base
Imports Cydalio.Win.Controls.Global
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP.Common

Namespace Win.OLAP.Source
Partial Public Class DialogSelectFilterMembers

' Moved out of DialogSelectFilterMembers.7.vb: the Initialize overloads over search conditions and functions, written for another designer of the dialog (TreeViewMembers as a member, btnApply, chkExclude, tvTree, FilterMdx) and another OLAP
' model (Level.Members/Cardinality, Member.Children/ChildrenCount/Connection, FilterOptionEnum.IsChildOf/DoesEqual/BeginsWith..., DialogSearchMembersComplex.IsFilterSet).

    Public Overloads Sub Initialize(ByRef MyLevel As Level, ByRef MySearchConditions As SearchConditions)
        ' Level search overload: CVMember turns the level and the search conditions into a set
        ' expression. That set is wrapped in a one-axis SELECT against the cube of mvarHierarchy.
        ' Any members the query returns go to Initialize(Members), which does the loading; when a
        ' step yields nothing, the method returns without calling it.
        Dim vCVMember As CVMember
        Dim vMDXStatement As String
        Dim vMembers As Members
        Dim vMembersStatement As String
        Dim vHasValidConditions As Boolean

        ' Nothing and an empty collection both count as no conditions: LockMessage(True) is called
        ' and the method returns before a CVMember or a query is built.
        vHasValidConditions = (MySearchConditions IsNot Nothing AndAlso MySearchConditions.Count > 0)

        If Not vHasValidConditions Then
            LockMessage(True)
            Exit Sub
        End If

        vCVMember = New CVMember(MyLevel)
        ' The conditions must be set before ToString is read, because ToString is the only output
        ' taken from the CVMember; a Nothing or empty string ends the method without a query.
        vCVMember.SetSearchConditions(MySearchConditions)
        vMembersStatement = vCVMember.ToString

        vHasValidConditions = Not String.IsNullOrEmpty(vMembersStatement)

        If vHasValidConditions Then
            vMDXStatement = ""
            ' The query text is built piece by piece with a '|' marker after each part, then
            ' passed to FormatMDXStatement; for a cube named Sales the raw string is "SELECT|{|" &
            ' set & "}|ON AXIS(0)|FROM|[Sales]".
            vMDXStatement &= "SELECT|"
            vMDXStatement &= "{|"
            vMDXStatement &= vMembersStatement
            vMDXStatement &= "}|"
            vMDXStatement &= "ON AXIS(0)|"
            vMDXStatement &= "FROM|"
            vMDXStatement &= "[" & mvarHierarchy.Cube.Name & "]"
            vMDXStatement = FormatMDXStatement(vMDXStatement)

            ' The query always targets mvarHierarchy's cube and passes mvarHierarchy, not the
            ' level argument, so mvarHierarchy must already be set when this overload is called.
            vMembers = mvarHierarchy.Cube.Members(mvarHierarchy, vMDXStatement)

            ' Only a non-empty result reaches Initialize(Members); Nothing or zero members leave
            ' the dialog as it was.
            vHasValidConditions = (vMembers IsNot Nothing AndAlso vMembers.Count > 0)

            If vHasValidConditions Then
                Initialize(vMembers)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Member search overload, with the same pipeline as the level one, except that the CVMember
    ''' starts from the member with MemberOption.MemberDescendants; missing conditions likewise call
    ''' LockMessage(True) before returning.
    ''' </summary>
    Private Overloads Sub Initialize(ByRef MyMember As Member, ByRef MySearchConditions As SearchConditions)
        Dim vCVMember As CVMember
        Dim vMDXStatement As String
        Dim vMembers As Members
        Dim vMembersStatement As String
        Dim vHasValidConditions As Boolean

        vHasValidConditions = (MySearchConditions IsNot Nothing AndAlso MySearchConditions.Count > 0)

        If Not vHasValidConditions Then
            LockMessage(True)
            Exit Sub
        End If

        vCVMember = New CVMember(MyMember, MemberOption.MemberDescendants)
        vCVMember.SetSearchConditions(MySearchConditions)
        vMembersStatement = vCVMember.ToString

        vHasValidConditions = Not String.IsNullOrEmpty(vMembersStatement)

        If vHasValidConditions Then
            vMDXStatement = ""
            vMDXStatement &= "SELECT|"
            vMDXStatement &= "{|"
            vMDXStatement &= vMembersStatement
            vMDXStatement &= "}|"
            vMDXStatement &= "ON AXIS(0)|"
            vMDXStatement &= "FROM|"
            vMDXStatement &= "[" & mvarHierarchy.Cube.Name & "]"
            vMDXStatement = FormatMDXStatement(vMDXStatement)

            vMembers = mvarHierarchy.Cube.Members(mvarHierarchy, vMDXStatement)

            vHasValidConditions = (vMembers IsNot Nothing AndAlso vMembers.Count > 0)

            If vHasValidConditions Then
                Initialize(vMembers)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Hierarchy function overload: unlike the search overloads, a Nothing function returns
    ''' silently with no LockMessage call; otherwise the function's ToString text becomes the
    ''' CVMember's custom rollup expression.
    ''' </summary>
    Private Overloads Sub Initialize(ByRef MyFunction As Cydalio.OlapParser.ParserFunction)
        Dim vCVMember As CVMember
        Dim vMDXStatement As String
        Dim vMembers As Members
        Dim vMembersStatement As String
        Dim vHasValidConditions As Boolean

        vHasValidConditions = Not (MyFunction Is Nothing)

        If Not vHasValidConditions Then Exit Sub

        vCVMember = New CVMember(mvarHierarchy)
        vCVMember.SetCustomRollupExpression(MyFunction.ToString)
        ' MemberOption is set to LevelMembers before ToString is read, so the generated set is
        ' produced with that option; the query and loading steps then match the search overloads.
        vCVMember.MemberOption = MemberOption.LevelMembers

        vMembersStatement = String.Empty
        vMembersStatement = vCVMember.ToString

        vHasValidConditions = Not String.IsNullOrEmpty(vMembersStatement)

        If vHasValidConditions Then
            vMDXStatement = ""
            vMDXStatement &= "SELECT|"
            vMDXStatement &= "{|"
            vMDXStatement &= vMembersStatement
            vMDXStatement &= "}|"
            vMDXStatement &= "ON AXIS(0)|"
            vMDXStatement &= "FROM|"
            vMDXStatement &= "[" & mvarHierarchy.Cube.Name & "]"
            vMDXStatement = FormatMDXStatement(vMDXStatement)

            vMembers = mvarHierarchy.Cube.Members(mvarHierarchy, vMDXStatement)

            vHasValidConditions = (vMembers IsNot Nothing AndAlso vMembers.Count > 0)

            If vHasValidConditions Then
                Initialize(vMembers)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Level function overload: identical to the hierarchy function overload except that the
    ''' CVMember is rooted at the level argument; the query still runs against mvarHierarchy's cube.
    ''' </summary>
    Private Overloads Sub Initialize(ByRef MyLevel As Level, ByRef MyFunction As Cydalio.OlapParser.ParserFunction)
        Dim vCVMember As CVMember
        Dim vMDXStatement As String
        Dim vMembers As Members
        Dim vMembersStatement As String
        Dim vHasValidConditions As Boolean

        vHasValidConditions = Not (MyFunction Is Nothing)

        If Not vHasValidConditions Then Exit Sub

        vCVMember = New CVMember(MyLevel)
        vCVMember.SetCustomRollupExpression(MyFunction.ToString)
        vCVMember.MemberOption = MemberOption.LevelMembers

        vMembersStatement = String.Empty
        vMembersStatement = vCVMember.ToString

        vHasValidConditions = Not String.IsNullOrEmpty(vMembersStatement)

        If vHasValidConditions Then
            vMDXStatement = ""
            vMDXStatement &= "SELECT|"
            vMDXStatement &= "{|"
            vMDXStatement &= vMembersStatement
            vMDXStatement &= "}|"
            vMDXStatement &= "ON AXIS(0)|"
            vMDXStatement &= "FROM|"
            vMDXStatement &= "[" & mvarHierarchy.Cube.Name & "]"
            vMDXStatement = FormatMDXStatement(vMDXStatement)

            vMembers = mvarHierarchy.Cube.Members(mvarHierarchy, vMDXStatement)

            vHasValidConditions = (vMembers IsNot Nothing AndAlso vMembers.Count > 0)

            If vHasValidConditions Then
                Initialize(vMembers)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Member function overload: the CVMember is rooted at the member and uses LevelMembers, given
    ''' both to the constructor and by assignment, where the member search overload uses
    ''' MemberDescendants.
    ''' </summary>
    Private Overloads Sub Initialize(ByRef MyMember As Member, ByRef MyFunction As Cydalio.OlapParser.ParserFunction)
        Dim vCVMember As CVMember
        Dim vMDXStatement As String
        Dim vMembers As Members
        Dim vMembersStatement As String
        Dim vHasValidConditions As Boolean

        vHasValidConditions = Not (MyFunction Is Nothing)

        If Not vHasValidConditions Then Exit Sub

        vCVMember = New CVMember(MyMember, MemberOption.LevelMembers)
        vCVMember.SetCustomRollupExpression(MyFunction.ToString)
        vCVMember.MemberOption = MemberOption.LevelMembers

        vMembersStatement = String.Empty
        vMembersStatement = vCVMember.ToString

        vHasValidConditions = Not String.IsNullOrEmpty(vMembersStatement)

        If vHasValidConditions Then
            vMDXStatement = ""
            vMDXStatement &= "SELECT|"
            vMDXStatement &= "{|"
            vMDXStatement &= vMembersStatement
            vMDXStatement &= "}|"
            vMDXStatement &= "ON AXIS(0)|"
            vMDXStatement &= "FROM|"
            vMDXStatement &= "[" & mvarHierarchy.Cube.Name & "]"
            vMDXStatement = FormatMDXStatement(vMDXStatement)

            vMembers = mvarHierarchy.Cube.Members(mvarHierarchy, vMDXStatement)

            vHasValidConditions = (vMembers IsNot Nothing AndAlso vMembers.Count > 0)

            ' As in the other four overloads, all loading is left to Initialize(Members), which
            ' receives the query result.
            If vHasValidConditions Then
                Initialize(vMembers)
            End If
        End If

    End Sub

End Class
End Namespace
