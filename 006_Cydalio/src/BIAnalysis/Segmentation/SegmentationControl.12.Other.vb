' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.Windows.Forms.BaseCollection
Imports C1.Win.C1Chart
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Olap.Server
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports C1.Win.C1Chart3D

Namespace BIAnalysis.Segmentation
Partial Public MustInherit Class SegmentationControl

' Moved out of SegmentationControl.12.vb: GetDrillDownMdx is written against another segmentation design (a FilterHelper with a series
' member and selected members, nodes holding a SegmentStructure and StructureMember, Level.ChildLevel, TopCount)
' that exists nowhere in this program. 008's AdomdSegmentationControl.ExecuteSelectedNode calls it.

    ''' <summary>
    ''' Build the MDX used to drill down the segmentationControl
    ''' </summary>
    ''' <param name="MySANode"></param>
    ''' <param name="MyDrilldownLevelName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overridable Function GetDrillDownMdx(ByRef MySANode As SegmentationNode _
                                        , Optional ByVal MyDrilldownLevelName As String = "") As String
        ' MyString stays empty until the query is assembled, so every early guard below hands the
        ' caller an empty string.
        Dim MyString As String = ""
        Dim ColumnsMdx As String = ""
        Dim SelectedMembers As String = ""
        Dim MySAFilterMembers As SAFilterMembers
        Dim MySAMember As SAMember
        Dim MyFilterString As String
        Dim I As Integer

        ' The five drilldown fields are cleared before any guard runs, so an early return leaves
        ' them empty and set to SelectionEnum.None rather than holding the values of the previous
        ' drilldown.
        mvarWhereClause = ""
        mvarDrilldownLevel = ""
        mvarDrilldownMember = ""
        mvarDrilldownHierarchy = ""
        mvarSelectionType = SelectionEnum.None

        ' Any missing piece ends with an empty result. This covers the filter helper, the cube,
        ' the series member and its measure, the node's structure member, and that member's level
        ' and child level.
        If Me.FilterHelper Is Nothing Then
            Return MyString
        End If

        If Me.Cube Is Nothing Then
            Return MyString
        End If

        If Me.FilterHelper.SeriesMember Is Nothing Then
            Return MyString
        End If

        If Me.FilterHelper.SeriesMember.Measure Is Nothing Then
            Return MyString
        End If

        If MySANode.StructureMember Is Nothing Then
            Return MyString
        End If

        ' GetType IsNot compares the exact runtime type, so a structure member whose type derives
        ' from SAMember is turned away here just like any other type.
        If MySANode.StructureMember.GetType IsNot GetType(SAMember) Then
            Return MyString
        End If

        MySAMember = CType(MySANode.StructureMember, SAMember)

        If MySAMember.Level Is Nothing Then
            Return MyString
        End If

        ' A member on a level with no child level gets an empty result, even when a drilldown
        ' level name was passed in.
        If MySAMember.Level.ChildLevel Is Nothing Then
            Return MyString
        End If

        MySAFilterMembers = New SAFilterMembers

        ' An empty or omitted level name drills the member to its child level. Any other name is
        ' used as given as the target level, and the member's child level is not consulted.
        If String.IsNullOrEmpty(MyDrilldownLevelName) Then
            '****************************
            ' Drill down the selected member to its child level
            '****************************
            mvarSelectionType = SelectionEnum.Member
            mvarDrilldownLevel = MySAMember.Level.ChildLevel.Name

            ' In member mode only structure members of other hierarchies become filters. For
            ' example, a node built on hierarchies A and B, drilled on a member of A, adds only
            ' B's filter member, because A is already fixed by the member in the Descendants set.
            If MySANode.SegmentStructure.StructureMembers IsNot Nothing AndAlso MySANode.SegmentStructure.StructureMembers.Count > 0 Then
                For I = 0 To MySANode.SegmentStructure.StructureMembers.Count - 1
                    'Only the structure members of the other hierarchies filter the drilldown
                    If Not MySANode.SegmentStructure.StructureMembers(I).HierarchyName.Equals(MySAMember.HierarchyName) Then
                        MySAFilterMembers.Add(MySANode.SegmentStructure.StructureMembers(I).FilterMember)
                    End If
                Next
            End If
        Else
            '****************************
            ' Drill down to the requested level
            '****************************
            mvarSelectionType = SelectionEnum.Level
            mvarDrilldownLevel = MyDrilldownLevelName

            ' In level mode every structure member's filter member is added, including the one
            ' from the drilled member's own hierarchy.
            If MySANode.SegmentStructure.StructureMembers IsNot Nothing AndAlso MySANode.SegmentStructure.StructureMembers.Count > 0 Then
                For I = 0 To MySANode.SegmentStructure.StructureMembers.Count - 1
                    MySAFilterMembers.Add(MySANode.SegmentStructure.StructureMembers(I).FilterMember)
                Next
            End If
        End If

        ' These fields are set after both branches, so callers can read which member and hierarchy
        ' were drilled whatever the mode.
        mvarDrilldownMember = MySAMember.Name
        mvarDrilldownHierarchy = MySAMember.HierarchyName

        '**************************************************
        ' Add the selected members of the Filter Helper
        '**************************************************
        If Me.FilterHelper.SelectedMembers IsNot Nothing AndAlso Me.FilterHelper.SelectedMembers.Count > 0 Then
            ' The filter helper's selected members are appended after the structure filters with
            ' no check for duplicates, so a member present in both lists appears twice in the
            ' slicer tuple.
            For I = 0 To Me.FilterHelper.SelectedMembers.Count - 1
                MySAFilterMembers.Add(Me.FilterHelper.SelectedMembers(I))
            Next
        End If

        '****************************
        ' TopCount Retrieval
        '****************************
        ColumnsMdx = ""
        ' Every fragment is followed by "|". With member [Geo].[All], level [Geo].[Country],
        ' TopCount 10 and measure [Measures].[Sales], the pieces read
        ' Order(TopCount({Descendants([Geo].[All],[Geo].[Country],SELF)} *
        ' {[Measures].[Sales]},10,[Measures].[Sales]),[Measures].[Sales], BDESC). That is the top
        ' 10 countries by sales, sorted descending across the hierarchy.
        ColumnsMdx = ColumnsMdx & "Order|"
        ColumnsMdx = ColumnsMdx & "(|"
        ColumnsMdx = ColumnsMdx & "TopCount|"
        ColumnsMdx = ColumnsMdx & "(|"
        ColumnsMdx = ColumnsMdx & "{|"
        ColumnsMdx = ColumnsMdx & "Descendants|"
        ColumnsMdx = ColumnsMdx & "(|"
        ColumnsMdx = ColumnsMdx & MySAMember.Name & ",|"
        ' This is either the child level name or the caller's level name, depending on the branch
        ' above. SELF keeps only the members of that level.
        ColumnsMdx = ColumnsMdx & mvarDrilldownLevel & ",|"
        ColumnsMdx = ColumnsMdx & "SELF|"
        ColumnsMdx = ColumnsMdx & ")|"
        ColumnsMdx = ColumnsMdx & "}|"
        ColumnsMdx = ColumnsMdx & " * |"
        ColumnsMdx = ColumnsMdx & "{" & Me.FilterHelper.SeriesMember.Measure.Name & "}|"
        ColumnsMdx = ColumnsMdx & "," & CStr(Me.TopCount) & "|"
        ColumnsMdx = ColumnsMdx & "," & Me.FilterHelper.SeriesMember.Measure.Name & "|"
        ColumnsMdx = ColumnsMdx & "),|"
        ColumnsMdx = ColumnsMdx & Me.FilterHelper.SeriesMember.Measure.Name & ", |BDESC|"
        ColumnsMdx = ColumnsMdx & ")|"

        ' NON EMPTY removes column tuples whose cells are all empty, so fewer than TopCount
        ' members can come back.
        MyString = "SELECT|NON EMPTY|"
        MyString = MyString & "(|" & ColumnsMdx & ")|"
        MyString = MyString & "ON COLUMNS|"
        ' Only the cube name is bracketed here. Member, level and measure names are inserted
        ' exactly as stored, so they must already be valid MDX unique names.
        MyString = MyString & "FROM|[" & Me.Cube.Name & "]|"

        '****************************
        ' Add The where Clause
        '****************************
        If MySAFilterMembers IsNot Nothing AndAlso MySAFilterMembers.Count > 0 Then
            ' This builds a tuple of every filter member, with a comma after all but the last. For
            ' example, two members A and B give "(|A,|B|)|".
            SelectedMembers = "(|"
            MyFilterString = ""

            For I = 0 To MySAFilterMembers.Count - 1
                If I = MySAFilterMembers.Count - 1 Then
                    SelectedMembers = SelectedMembers & MySAFilterMembers(I).Name & "|"
                Else
                    SelectedMembers = SelectedMembers & MySAFilterMembers(I).Name & ",|"
                End If
            Next

            ' The reduced filter list skips members whose Hierarchy is Nothing and members equal
            ' to their hierarchy's default member. Members of a hierarchy with no default member
            ' are always kept.
            For Each MySAFilterMember As SAFilterMember In MySAFilterMembers
                If MySAFilterMember.Hierarchy IsNot Nothing Then
                    If Not String.IsNullOrEmpty(MySAFilterMember.Hierarchy.DefaultMember) Then
                        If Not MySAFilterMember.Name.Equals(MySAFilterMember.Hierarchy.DefaultMember) Then
                            If Not String.IsNullOrEmpty(MyFilterString) Then
                                MyFilterString = MyFilterString & ","
                            End If
                            MyFilterString = MyFilterString & MySAFilterMember.Name
                        End If
                    Else
                        If Not String.IsNullOrEmpty(MyFilterString) Then
                            MyFilterString = MyFilterString & ","
                        End If
                        MyFilterString = MyFilterString & MySAFilterMember.Name
                    End If
                End If
            Next

            If Not String.IsNullOrEmpty(MyFilterString) Then
                MyFilterString = "(|" & MyFilterString & "|)"
            End If

            SelectedMembers = SelectedMembers & ")|"
            ' The query always gets the full tuple. mvarWhereClause keeps that same tuple only
            ' when the reduced list came out empty. For example, [Year].[All] as the default plus
            ' [Region].[West] puts both in the query, but mvarWhereClause becomes
            ' "WHERE|(|[Region].[West]|)".
            mvarWhereClause = "WHERE|" & SelectedMembers
            MyString = MyString & "WHERE|" & SelectedMembers

            If Not String.IsNullOrEmpty(MyFilterString) Then
                mvarWhereClause = "WHERE|" & MyFilterString
            End If
        End If

        ' The WITH clause goes in front of SELECT so anything it defines can be referenced by the
        ' query. It is not copied into mvarWhereClause.
        If Not String.IsNullOrEmpty(Me.FilterHelper.WithClause) Then
            MyString = Me.FilterHelper.WithClause & "|" & MyString
        End If

        ' Trim removes only leading and trailing spaces; the "|" separators stay in the returned
        ' text.
        MyString = Trim(MyString)

        Return MyString

    End Function

End Class
End Namespace
