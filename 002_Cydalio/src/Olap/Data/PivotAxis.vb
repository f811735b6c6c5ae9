' Holds one axis clause of an MDX query and derives MDX fragments from it. The MDX setter cleans
' the clause and calls ParseMemberProperties, which records whether a DIMENSION PROPERTIES tail is
' present and stores the text after it. NoDimensionPropertiesString returns the bare axis set,
' without a leading NON EMPTY and without that tail, and each read also refreshes the cached tail
' that DimensionPropertiesString returns. The Get… builders wrap that set in Extract, Filter,
' Descendants, TopCount or BottomCount, Generate and Hierarchize, ending every token with "|".
' They read the clause at call time, so their output follows whatever MDX was assigned last.
Option Strict On
Option Explicit On

Imports Cydalio.Connectors.Olap

Namespace Olap.Data

    ''' <remarks>PivotAxis class defines a collection of PivotHierarchy objects. </remarks>
    Public Class PivotAxis
        Implements IPivotAxis

        ''' <summary>
        ''' Axis number as set through Number; PivotAxisIndex adds one before mapping it, so -1 maps
        ''' to the filter index.
        ''' </summary>
        Private mvarAxisNumber         As Integer
        ''' <summary>
        ''' Clause text as stored by the MDX setter, after trimming and the StripLeadingTokens
        ''' passes; every builder takes its axis set from it.
        ''' </summary>
        Private mvarAxisClause         As String
        ''' <summary>
        ''' Trimmed text after the DIMENSION PROPERTIES token, written only by
        ''' ParseMemberProperties. A later clause without the token leaves the earlier text here,
        ''' but DimensionProperties tests mvarAxisWithProperties first and so does not split it.
        ''' </summary>
        Private mvarAxisDimensionPropertiesClause As String
        ''' <summary>
        ''' True only when the last parse found the token; every parse resets it to False first.
        ''' </summary>
        Private mvarAxisWithProperties As Boolean
        ''' <summary>
        ''' Written only by the IsMeasuresDefined setter and by Clone; nothing here derives it from
        ''' the MDX.
        ''' </summary>
        Private mvarAxisWithMeasures   As Boolean
        ''' <summary>
        ''' Clause tail starting at the DIMENSION PROPERTIES token, rebuilt on each read of
        ''' NoDimensionPropertiesString.
        ''' </summary>
        Private mvarDimensionPropertiesString As String

        ''' <summary>
        ''' Created lazily by the PivotHierarchies getter, so reads should go through that getter.
        ''' </summary>
        Private mvarPivotHierarchies As PivotHierarchies

#Region "Public Methods"

        ''' <summary>
        ''' Friend, so only code in the same assembly, Clone included, can create instances.
        ''' </summary>
        Friend Sub New()

        End Sub

        ''' <summary>
        ''' The hierarchy collection goes through its own Clone instead of sharing the reference.
        ''' mvarPivotHierarchies is assigned only by the PivotHierarchies getter, so the clone
        ''' reads through that getter, which creates the collection when it is still Nothing.
        ''' </summary>
        Public Function Clone() As PivotAxis

            Dim objAxis As New PivotAxis
            With Me
                ' Fields are copied directly rather than through the MDX setter, so
                ' ParseMemberProperties does not run again on the copy; the parsed properties
                ' clause and flag are carried over exactly as they stand.
                objAxis.mvarAxisNumber = .mvarAxisNumber
                objAxis.mvarAxisClause = .mvarAxisClause
                objAxis.mvarAxisDimensionPropertiesClause = .mvarAxisDimensionPropertiesClause
                objAxis.mvarDimensionPropertiesString = .mvarDimensionPropertiesString
                objAxis.mvarPivotHierarchies = .PivotHierarchies.Clone
                objAxis.mvarAxisWithProperties = .mvarAxisWithProperties
                objAxis.mvarAxisWithMeasures = .mvarAxisWithMeasures
            End With
            Clone = objAxis

        End Function


        Public ReadOnly Property PivotAxisIndex As PivotAxisIndex Implements IPivotAxis.PivotAxisIndex
            Get
                ' Number plus one picks the case: -1 gives the filter index, 0 columns, 1 rows, 2
                ' pages, 3 sections and 4 chapters; any other number, such as 5 or -2, gives
                ' AxisIndexUndefined. Example: Number 1 becomes 2, which is AxisIndexRow.
                Select Case Me.Number + 1
                    Case 0
                        Return Cydalio.Olap.Data.PivotAxisIndex.AxisIndexFilter
                    Case 1
                        Return Cydalio.Olap.Data.PivotAxisIndex.AxisIndexColumn
                    Case 2
                        Return Cydalio.Olap.Data.PivotAxisIndex.AxisIndexRow
                    Case 3
                        Return Cydalio.Olap.Data.PivotAxisIndex.AxisIndexPages
                    Case 4
                        Return Cydalio.Olap.Data.PivotAxisIndex.AxisIndexSections
                    Case 5
                        Return Cydalio.Olap.Data.PivotAxisIndex.AxisIndexChapters
                    Case Else
                        Return Cydalio.Olap.Data.PivotAxisIndex.AxisIndexUndefined
                End Select
            End Get
        End Property

        Public ReadOnly Property DimensionProperties As Cydalio.Common.Strings.CPStrings Implements IPivotAxis.DimensionProperties
            Get
                Dim lngCount As Integer
                Dim lngUBound As Integer
                Dim lngLBound As Integer
                Dim strMDXParts() As String

                Dim colPivotHierarchy As Cydalio.Common.Strings.CPStrings

                ' Each read builds a new collection, so changes a caller makes to it do not reach
                ' the axis.
                colPivotHierarchy = New Cydalio.Common.Strings.CPStrings
                ' Returns an empty collection when the last parse found no token, whatever
                ' mvarAxisDimensionPropertiesClause still holds.
                If Not mvarAxisWithProperties Then
                    Return colPivotHierarchy
                End If

                ' A clause that is Nothing also compares equal to "" in Visual Basic, so it takes
                ' this exit too.
                If mvarAxisDimensionPropertiesClause = "" Then
                    Return colPivotHierarchy
                End If

                ' Example: "[Product].[Color], [Product].[Size]" splits into two parts; the second
                ' begins with a space that Trim removes on add, giving "[Product].[Color]" and
                ' "[Product].[Size]".
                strMDXParts = mvarAxisDimensionPropertiesClause.Split(","c)
                If strMDXParts Is Nothing Then
                    Return colPivotHierarchy
                End If

                If strMDXParts.Length <= 0 Then
                    Return colPivotHierarchy
                End If

                lngLBound = strMDXParts.GetLowerBound(0)
                lngUBound = strMDXParts.GetUpperBound(0)
                For lngCount = lngLBound To lngUBound
                    ' Only zero-length parts, such as the one after a trailing comma, are skipped
                    ' here.
                    If strMDXParts(lngCount) <> "" Then
                        colPivotHierarchy.Add(strMDXParts(lngCount).Trim())
                    End If
                Next
                Return colPivotHierarchy

            End Get

        End Property

        Public ReadOnly Property DimensionPropertiesClause As String Implements IPivotAxis.DimensionPropertiesClause
            Get
                Return String.Empty
            End Get

        End Property

        ''' <summary>
        '''  Member DimensionPropertiesString returns the mdx of dimension properties without the "DIMENSION PROPEROTIES" token
        ''' </summary>
        Public ReadOnly Property DimensionPropertiesString(ByVal MyRemoveToken As Boolean) As String
            Get
                ' mvarDimensionPropertiesString is filled only by the NoDimensionPropertiesString
                ' getter, so that getter is read first to refresh the field from the current MDX.
                ' With MyRemoveToken True, the stored field itself is overwritten, not just the
                ' returned value.
                Dim strAxisSet As String = Me.NoDimensionPropertiesString
                If mvarDimensionPropertiesString <> "" AndAlso MyRemoveToken Then
                    ' Replace uses a text comparison here, so the token is removed in any case,
                    ' like the search that filled the field. Text after the token keeps its
                    ' leading space.
                    mvarDimensionPropertiesString = Replace(mvarDimensionPropertiesString,
                            "DIMENSION PROPERTIES", "", 1, -1, CompareMethod.Text)
                End If
                ' Example: for MDX "{[A].Members} DIMENSION PROPERTIES [A].[Key]" the field holds
                ' "DIMENSION PROPERTIES [A].[Key]"; with MyRemoveToken False that whole tail is
                ' returned, and with True the result is " [A].[Key]".
                Return mvarDimensionPropertiesString

            End Get
        End Property

        ''' <summary>
        ''' Builds Generate({Extract(axis set, hierarchy)},
        ''' TopCount(Descendants(hierarchy.CurrentMember, level, SELF), count, criteria)). For each
        ''' member of the hierarchy on the axis, the result is its count highest descendants at the
        ''' level, ranked by the criteria expression, and Generate joins these sets.
        ''' </summary>
        Public Function GetDescendantLevelBestString(ByVal MyHeirarchy As String,
                                             ByVal MyLevel As String,
                                             ByVal MyHowmuch As Integer,
                                             ByVal MyCriteria As String) As String Implements IPivotAxis.GetDescendantLevelBestString

            Dim returnString As String
            Dim strMdxParts(5) As String
            returnString = ""
            ' Every token, brackets and commas included, is followed by "|", and the other
            ' builders keep the same convention.
            returnString = returnString & "Generate|"
            returnString = returnString & "(|"
            returnString = returnString & "{|"
            returnString = returnString & "Extract|"
            returnString = returnString & "(|"
            ' The axis set comes from NoDimensionPropertiesString, so NON EMPTY and any properties
            ' tail are left out, and this read also refreshes mvarDimensionPropertiesString.
            returnString = returnString & Me.NoDimensionPropertiesString & "|"
            returnString = returnString & ",|"
            returnString = returnString & MyHeirarchy & "|"
            returnString = returnString & ")|"
            returnString = returnString & "}|"
            returnString = returnString & ",|"
            returnString = returnString & "TopCount|"
            returnString = returnString & "(|"

            ' The Descendants call is joined with no "|" between its parts, so it forms one token
            ' that ends only at ",SELF )|". Example: hierarchy "[Geo]" and level "[Geo].[City]"
            ' give "Descendants ([Geo].CurrentMember,[Geo].[City],SELF )|".
            strMdxParts(0) = returnString
            strMdxParts(1) = "Descendants ("
            strMdxParts(2) = MyHeirarchy
            strMdxParts(3) = ".CurrentMember,"
            strMdxParts(4) = MyLevel
            strMdxParts(5) = ",SELF )|"

            returnString = CType(String.Concat(strMdxParts), String)
            returnString = returnString & ",|"
            ' The count is written as given; nothing here checks it for zero or negative values.
            returnString = returnString & MyHowmuch.ToString & "|"
            returnString = returnString & ",|"
            returnString = returnString & MyCriteria & "|"
            ' The first ")|" closes TopCount and the second closes Generate.
            returnString = returnString & ")|"
            returnString = returnString & ")|"

            GetDescendantLevelBestString = returnString

        End Function

        ''' <summary>
        ''' Uses the same Generate and Extract frame without ranking. SELF_AND_BEFORE keeps the
        ''' descendants at the level together with those on the levels between the current member
        ''' and that level.
        ''' </summary>
        Public Function GetDescendantLevelExtendedString(ByVal MyHeirarchy As String,
                                                 ByVal MyLevel As String,
                                                 ByVal MyUniqueName As String) As String Implements IPivotAxis.GetDescendantLevelExtendedString

            Dim returnString As String
            Dim strMDXParts(5) As String
            returnString = ""
            returnString = returnString & "Generate|"
            returnString = returnString & "(|"
            returnString = returnString & "{|"
            returnString = returnString & "Extract|"
            returnString = returnString & "(|"
            returnString = returnString & Me.NoDimensionPropertiesString & "|"
            returnString = returnString & ",|"
            returnString = returnString & MyHeirarchy & "|"
            returnString = returnString & ")|"
            returnString = returnString & "}|"
            returnString = returnString & ",|"

            strMDXParts(0) = returnString
            strMDXParts(1) = "Descendants ("
            strMDXParts(2) = MyHeirarchy
            strMDXParts(3) = ".CurrentMember,"
            strMDXParts(4) = MyLevel
            strMDXParts(5) = ",SELF_AND_BEFORE )|"

            returnString = CType(String.Concat(strMDXParts), String)
            ' The final ")|" closes Generate, so the result ends "...,SELF_AND_BEFORE )|)|".
            GetDescendantLevelExtendedString = returnString & ")|"

        End Function

        ''' <summary>
        ''' Uses the same frame with SELF, so each axis member of the hierarchy yields only its
        ''' descendants at exactly the given level; the result ends "...,SELF )|)|".
        ''' </summary>
        Public Function GetDescendantLevelString(ByVal MyHeirarchy As String,
                                                 ByVal MyLevel As String,
                                                 ByVal MyUniqueName As String,
                                                 Optional ByVal MyFilterMember As Boolean = True) As String Implements IPivotAxis.GetDescendantLevelString

            Dim returnString As String
            Dim mdxParts(5) As String
            returnString = ""
            returnString = returnString & "Generate|"
            returnString = returnString & "(|"
            returnString = returnString & "{|"
            returnString = returnString & "Extract|"
            returnString = returnString & "(|"
            returnString = returnString & Me.NoDimensionPropertiesString & "|"
            returnString = returnString & ",|"
            returnString = returnString & MyHeirarchy & "|"
            returnString = returnString & ")|"
            returnString = returnString & "}|"
            returnString = returnString & ",|"

            mdxParts(0) = returnString
            mdxParts(1) = "Descendants ("
            mdxParts(2) = MyHeirarchy
            mdxParts(3) = ".CurrentMember,"
            mdxParts(4) = MyLevel
            mdxParts(5) = ",SELF )|"

            returnString = CType(String.Concat(mdxParts), String)
            returnString = returnString & ")|"

            GetDescendantLevelString = returnString

        End Function

        ''' <summary>
        ''' Mirrors GetDescendantLevelBestString with BottomCount in place of TopCount, so each axis
        ''' member of the hierarchy yields its count lowest descendants by the criteria.
        ''' </summary>
        Public Function GetDescendantLevelWorstString(ByVal MyHeirarchy As String,
                                                 ByVal MyLevel As String,
                                                 ByVal MyHowmuch As Integer,
                                                 ByVal MyCriteria As String) As String Implements IPivotAxis.GetDescendantLevelWorstString

            Dim returnString As String
            Dim strMdxParts(5) As String
            returnString = ""
            returnString = returnString & "Generate|"
            returnString = returnString & "(|"
            returnString = returnString & "{|"
            returnString = returnString & "Extract|"
            returnString = returnString & "(|"
            returnString = returnString & Me.NoDimensionPropertiesString & "|"
            returnString = returnString & ",|"
            returnString = returnString & MyHeirarchy & "|"
            returnString = returnString & ")|"
            returnString = returnString & "}|"
            returnString = returnString & ",|"
            returnString = returnString & "BottomCount|"
            returnString = returnString & "(|"

            strMdxParts(0) = returnString
            strMdxParts(1) = "Descendants ("
            strMdxParts(2) = MyHeirarchy
            strMdxParts(3) = ".CurrentMember,"
            strMdxParts(4) = MyLevel
            strMdxParts(5) = ",SELF )|"

            returnString = CType(String.Concat(strMdxParts), String)
            returnString = returnString & ",|"
            returnString = returnString & MyHowmuch.ToString & "|"
            returnString = returnString & ",|"
            returnString = returnString & MyCriteria & "|"
            returnString = returnString & ")|"
            returnString = returnString & ")|"
            GetDescendantLevelWorstString = returnString

        End Function

        ''' <summary>
        ''' Builds Hierarchize({Filter(Extract(axis set, member's hierarchy), NOT
        ''' hierarchy.CurrentMember IS member), TopCount(Descendants(member, level, SELF), count,
        ''' tuple)}). The drilled member leaves the axis, its count best descendants at the level
        ''' take its place, and Hierarchize restores hierarchy order. MyPivotMember, its
        ''' Level.Hierarchy and MyPivotCell are used with no null check, so all must be set.
        ''' </summary>
        Public Function GetDescendantMemberBestString(ByVal MyPivotMember As IPivotMember,
                                              ByVal MyLevel As String,
                                              ByVal MyCount As Integer,
                                              ByRef MyPivotCell As IPivotCell) As String Implements IPivotAxis.GetDescendantMemberBestString

            Dim returnString As String
            Dim strTupleMembers As String
            Dim aCubeMember As IPivotMember
            Dim bCubeMember As IPivotMember
            Dim strMdxParts(5) As String
            Dim intAxisNumber As Integer

            returnString = ""
            returnString = returnString & "Hierarchize|"
            returnString = returnString & "(|"
            returnString = returnString & "{|"
            returnString = returnString & "Filter|"
            returnString = returnString & "(|"
            returnString = returnString & "Extract|"
            returnString = returnString & "(|"
            returnString = returnString & Me.NoDimensionPropertiesString & "|"
            returnString = returnString & ",|"
            returnString = returnString & MyPivotMember.Level.Hierarchy.UniqueName & "|"
            returnString = returnString & ")|"
            returnString = returnString & ",|"

            strMdxParts(0) = returnString
            strMdxParts(1) = "NOT "
            strMdxParts(2) = MyPivotMember.Level.Hierarchy.UniqueName
            ' The NOT … IS test keeps every other member of the hierarchy on the axis and drops
            ' only the drilled one; the two spaces after IS are part of the text.
            strMdxParts(3) = ".CurrentMember IS  "
            strMdxParts(4) = MyPivotMember.UniqueName
            strMdxParts(5) = "|"

            returnString = String.Concat(strMdxParts)
            returnString = returnString & ")|"
            returnString = returnString & ",|"

            strTupleMembers = ""
            intAxisNumber = CType(MyPivotMember.Axis, Integer)
            ' The ranking tuple takes the cell's coordinates from the other axis: a member on
            ' columns ranks by the cell's row members, and one on rows by its column members. For
            ' any other axis the tuple holds only the measure. Example: a column member and a cell
            ' with [Geo].[A] on rows, [Time].[B] on columns and measure Sales give
            ' "([Geo].[A],Sales)".
            Select Case intAxisNumber
                Case Cydalio.Olap.Data.PivotAxisIndex.AxisIndexColumn
                    If MyPivotCell.PivotMembers IsNot Nothing AndAlso MyPivotCell.PivotMembers.Count > 0 Then
                        ' add the row members of the cell
                        For Each bCubeMember In MyPivotCell.PivotMembers
                            If bCubeMember.Axis = Cydalio.Olap.Data.PivotAxisIndex.AxisIndexRow Then
                                If strTupleMembers <> "" Then
                                    strTupleMembers = strTupleMembers & ","
                                End If
                                strTupleMembers = strTupleMembers & bCubeMember.UniqueName
                            End If
                        Next
                    End If

                Case Cydalio.Olap.Data.PivotAxisIndex.AxisIndexRow
                    If MyPivotCell.PivotMembers IsNot Nothing AndAlso MyPivotCell.PivotMembers.Count > 0 Then
                        ' add the column members of the cell
                        For Each aCubeMember In MyPivotCell.PivotMembers
                            If aCubeMember.Axis = Cydalio.Olap.Data.PivotAxisIndex.AxisIndexColumn Then
                                If strTupleMembers <> "" Then
                                    strTupleMembers = strTupleMembers & ","
                                End If
                                strTupleMembers = strTupleMembers & aCubeMember.UniqueName
                            End If
                        Next
                    End If

            End Select

            ' The separating comma goes in only when axis members were collected, so a tuple of
            ' just the measure has no leading comma; a cell with no measure adds String.Empty.
            If strTupleMembers <> "" Then
                strTupleMembers = strTupleMembers & ","
            End If
            strTupleMembers = strTupleMembers & CStr(If(MyPivotCell.PivotMeasure IsNot Nothing, MyPivotCell.PivotMeasure.Name, String.Empty))

            returnString = returnString & "TopCount|"
            returnString = returnString & "(|"

            ' This Descendants starts from the member's own unique name rather than a
            ' CurrentMember expression, so it expands only that member.
            strMdxParts(0) = returnString
            strMdxParts(1) = "Descendants ("
            strMdxParts(2) = MyPivotMember.UniqueName
            strMdxParts(3) = ","
            strMdxParts(4) = MyLevel
            strMdxParts(5) = ",SELF )|"

            returnString = String.Concat(strMdxParts)
            returnString = returnString & ",|"
            returnString = returnString & MyCount.ToString & "|"
            returnString = returnString & ",|"
            ' The tuple gets its own parentheses inside a single token, such as
            ' "([Geo].[A],Sales)|".
            returnString = returnString & "(" & strTupleMembers & ")|"
            returnString = returnString & ")|"
            returnString = returnString & "}|"
            ' These close TopCount, the set braces and Hierarchize, so the result ends
            ' "...)|}|)|".
            returnString = returnString & ")|"

            GetDescendantMemberBestString = returnString
        End Function


        ''' <summary>
        ''' With MyFilterMember True this builds Hierarchize({Filter(Extract(axis set, H), NOT
        ''' H.CurrentMember IS U), Descendants(U, level, SELF)}), which replaces U with its
        ''' descendants at the level. With False the Extract is left unfiltered, so U stays on the
        ''' axis beside its descendants, and Hierarchize puts them after it.
        ''' </summary>
        Public Function GetDescendantMemberString(ByVal MyHeirarchy As String,
                                                  ByVal MyLevel As String,
                                                 ByVal MyUniqueName As String,
                                                  Optional ByVal MyFilterMember As Boolean = True) As String Implements IPivotAxis.GetDescendantMemberString

            Dim returnString As String
            Dim strMdxParts(5) As String
            returnString = ""

            Dim boolFitlerMember As Boolean

            returnString = returnString & "Hierarchize|"
            returnString = returnString & "(|"
            returnString = returnString & "{|"

            boolFitlerMember = MyFilterMember
            If boolFitlerMember Then
                returnString = returnString & "Filter|"
                returnString = returnString & "(|"
                returnString = returnString & "Extract|"
                returnString = returnString & "(|"
                returnString = returnString & Me.NoDimensionPropertiesString & "|"
                returnString = returnString & ",|"
                returnString = returnString & MyHeirarchy & "|"
                returnString = returnString & ")|"
                returnString = returnString & ",|"

                strMdxParts(0) = returnString
                strMdxParts(1) = "NOT "
                strMdxParts(2) = MyHeirarchy
                strMdxParts(3) = ".CurrentMember IS  "
                strMdxParts(4) = MyUniqueName
                strMdxParts(5) = "|"

                returnString = CType(String.Concat(strMdxParts), String)
                returnString = returnString & ")|"
            Else
                returnString = returnString & "Extract|"
                returnString = returnString & "(|"
                returnString = returnString & Me.NoDimensionPropertiesString & "|"
                returnString = returnString & ",|"
                returnString = returnString & MyHeirarchy & "|"
                returnString = returnString & ")|"
            End If
            ' Separates the first set from the Descendants token in both branches.
            returnString = returnString & ",|"

            strMdxParts(0) = returnString
            strMdxParts(1) = "Descendants ("
            strMdxParts(2) = MyUniqueName
            strMdxParts(3) = ","
            strMdxParts(4) = MyLevel
            strMdxParts(5) = ",SELF )|"

            ' The Descendants token starts from U itself, so only that member is expanded,
            ' whatever else of H is on the axis.
            returnString = CType(String.Concat(strMdxParts), String)
            returnString = returnString & "}|"
            GetDescendantMemberString = returnString & ")|"

        End Function

        ''' <summary>
        ''' Mirrors GetDescendantMemberBestString with BottomCount: the member leaves the axis and
        ''' its count lowest descendants at the level, ranked by the cell's tuple value, take its
        ''' place. MyCellMember, its Level.Hierarchy and MyTableCell must all be set.
        ''' </summary>
        Public Function GetDescendantMemberWorstString(ByVal MyCellMember As IPivotMember,
                                              ByVal MyLevel As String,
                                              ByVal MyCount As Integer,
                                              ByRef MyTableCell As IPivotCell) As String Implements IPivotAxis.GetDescendantMemberWorstString

            Dim returnString As String
            Dim strTupleMembers As String
            Dim aCubeMember As IPivotMember
            Dim bCubeMember As IPivotMember
            Dim strMdxParts(5) As String
            Dim intAxisNumber As Integer

            returnString = ""
            returnString = returnString & "Hierarchize|"
            returnString = returnString & "(|"
            returnString = returnString & "{|"
            returnString = returnString & "Filter|"
            returnString = returnString & "(|"
            returnString = returnString & "Extract|"
            returnString = returnString & "(|"
            returnString = returnString & Me.NoDimensionPropertiesString & "|"
            returnString = returnString & ",|"
            returnString = returnString & MyCellMember.Level.Hierarchy.UniqueName & "|"
            returnString = returnString & ")|"
            returnString = returnString & ",|"

            strMdxParts(0) = returnString
            strMdxParts(1) = "NOT "
            strMdxParts(2) = MyCellMember.Level.Hierarchy.UniqueName
            strMdxParts(3) = ".CurrentMember IS  "
            strMdxParts(4) = MyCellMember.UniqueName
            strMdxParts(5) = "|"

            returnString = CType(String.Concat(strMdxParts), String)
            returnString = returnString & ")|"
            returnString = returnString & ",|"

            strTupleMembers = ""
            intAxisNumber = CType(MyCellMember.Axis, Integer)
            ' The tuple follows the same rule: the other axis's members of the cell, then the
            ' measure name.
            Select Case intAxisNumber
                Case Cydalio.Olap.Data.PivotAxisIndex.AxisIndexColumn
                    If MyTableCell.PivotMembers IsNot Nothing AndAlso MyTableCell.PivotMembers.Count > 0 Then
                        ' add the row members of the cell
                        For Each bCubeMember In MyTableCell.PivotMembers
                            If bCubeMember.Axis = Cydalio.Olap.Data.PivotAxisIndex.AxisIndexRow Then
                                If strTupleMembers <> "" Then
                                    strTupleMembers = strTupleMembers & ","
                                End If
                                strTupleMembers = strTupleMembers & bCubeMember.UniqueName
                            End If
                        Next
                    End If

                Case Cydalio.Olap.Data.PivotAxisIndex.AxisIndexRow
                    If MyTableCell.PivotMembers IsNot Nothing AndAlso MyTableCell.PivotMembers.Count > 0 Then
                        ' add the column members of the cell
                        For Each aCubeMember In MyTableCell.PivotMembers
                            If aCubeMember.Axis = Cydalio.Olap.Data.PivotAxisIndex.AxisIndexColumn Then
                                If strTupleMembers <> "" Then
                                    strTupleMembers = strTupleMembers & ","
                                End If
                                strTupleMembers = strTupleMembers & aCubeMember.UniqueName
                            End If
                        Next
                    End If

            End Select

            If strTupleMembers <> "" Then
                strTupleMembers = strTupleMembers & ","
            End If
            strTupleMembers = strTupleMembers & CStr(If(MyTableCell.PivotMeasure IsNot Nothing, MyTableCell.PivotMeasure.Name, String.Empty))

            returnString = returnString & "BottomCount|"
            returnString = returnString & "(|"

            strMdxParts(0) = returnString
            strMdxParts(1) = "Descendants ("
            strMdxParts(2) = MyCellMember.UniqueName
            strMdxParts(3) = ","
            strMdxParts(4) = MyLevel
            strMdxParts(5) = ",SELF )|"

            returnString = CType(String.Concat(strMdxParts), String)
            returnString = returnString & ",|"
            returnString = returnString & MyCount.ToString & "|"
            returnString = returnString & ",|"
            ' The tuple is one parenthesised token, and the lines after it close BottomCount, the
            ' braces and Hierarchize.
            returnString = returnString & "(" & strTupleMembers & ")|"
            returnString = returnString & ")|"
            returnString = returnString & "}|"
            returnString = returnString & ")|"

            GetDescendantMemberWorstString = returnString
        End Function

        ''' <summary>
        ''' Unlike the other member builders, the filter keeps only U (IS with no NOT), and nothing
        ''' is hierarchized. With MyFilterMember True the result is {Descendants(Filter(Extract(axis
        ''' set, H), H.CurrentMember IS U), level, SELF)}, which is U's descendants at the level and
        ''' is empty when U is not on the axis. With False, U itself is placed ahead of that
        ''' Descendants.
        ''' </summary>
        Public Function GetDescendantSetString(ByVal MyHeirarchy As String,
                                             ByVal MyLevel As String,
                                             ByVal MyUniqueName As String,
                                             Optional ByVal MyFilterMember As Boolean = True) As String Implements IPivotAxis.GetDescendantSetString

            Dim returnString As String
            Dim strMdxParts(4) As String
            Dim boolFitlerMember As Boolean

            returnString = ""
            returnString = returnString & "{|"

            boolFitlerMember = MyFilterMember
            If boolFitlerMember Then
                returnString = returnString & "Descendants (|"
                returnString = returnString & "Filter|"
                returnString = returnString & "(|"
                returnString = returnString & "Extract|"
                returnString = returnString & "(|"
                returnString = returnString & Me.NoDimensionPropertiesString & "|"
                returnString = returnString & ",|"
                returnString = returnString & MyHeirarchy & "|"
                returnString = returnString & ")|"
                returnString = returnString & ",|"

                strMdxParts(0) = returnString
                strMdxParts(1) = MyHeirarchy
                strMdxParts(2) = ".CurrentMember IS  "
                strMdxParts(3) = MyUniqueName
                strMdxParts(4) = "|"

                returnString = String.Concat(strMdxParts)
                returnString = returnString & ")|"
            Else
                ' On this path U is written as its own set member before the Descendants token, so
                ' it stays in the result.
                returnString = returnString & MyUniqueName & "|"
                returnString = returnString & ",|"
                returnString = returnString & "Descendants (|"
                returnString = returnString & "Filter|"
                returnString = returnString & "(|"
                returnString = returnString & "Extract|"
                returnString = returnString & "(|"
                returnString = returnString & Me.NoDimensionPropertiesString & "|"
                returnString = returnString & ",|"
                returnString = returnString & MyHeirarchy & "|"
                returnString = returnString & ")|"
                returnString = returnString & ",|"

                strMdxParts(0) = returnString
                strMdxParts(1) = MyHeirarchy
                strMdxParts(2) = ".CurrentMember IS  "
                strMdxParts(3) = MyUniqueName
                strMdxParts(4) = "|"

                returnString = String.Concat(strMdxParts)
                returnString = returnString & ")|"
            End If

            ' Both branches stop inside Descendants after the filter, so this adds the level and
            ' SELF as one token and closes it, for example ",[Geo].[City],SELF )|", before "}|"
            ' closes the set.
            returnString = returnString & "," & MyLevel & ",SELF )|"
            GetDescendantSetString = returnString & "}|"

        End Function

        ''' <summary>
        ''' Builds Hierarchize({Filter(Extract(axis set, H), NOT H.CurrentMember.Parent IS
        ''' U.Parent), U.Parent}), which removes every axis member sharing U's parent, U included,
        ''' and adds that parent. Example: U [Geo].[Paris] under [Geo].[France], with axis members
        ''' [Geo].[Paris], [Geo].[Lyon] and [Geo].[Berlin], gives [Geo].[France] and [Geo].[Berlin]
        ''' in hierarchy order.
        ''' </summary>
        Public Function GetDrillUpMemberString(ByVal MyHeirarchy As String,
                                             ByVal MyUniqueName As String) As String Implements IPivotAxis.GetDrillUpMemberString

            Dim returnString As String
            Dim strMDXParts(5) As String
            returnString = ""
            returnString = returnString & "Hierarchize|"
            returnString = returnString & "(|"
            returnString = returnString & "{|"
            returnString = returnString & "Filter|"
            returnString = returnString & "(|"
            returnString = returnString & "Extract|"
            returnString = returnString & "(|"
            returnString = returnString & Me.NoDimensionPropertiesString & "|"
            returnString = returnString & ",|"
            returnString = returnString & MyHeirarchy & "|"
            returnString = returnString & ")|"
            returnString = returnString & ",|"

            strMDXParts(0) = returnString
            strMDXParts(1) = "NOT "
            strMDXParts(2) = MyHeirarchy
            strMDXParts(3) = ".CurrentMember.Parent IS "
            strMDXParts(4) = MyUniqueName
            ' U appears twice, once in the parent test and once as the added ".Parent" member
            ' after the filter.
            strMDXParts(5) = ".Parent|"

            returnString = CType(String.Concat(strMDXParts), String)
            returnString = returnString & ")|"
            returnString = returnString & ",|"
            returnString = returnString & MyUniqueName & ".Parent|"
            returnString = returnString & "}|"
            returnString = returnString & ")|"
            GetDrillUpMemberString = returnString

        End Function

        ''' <summary>
        ''' Returns Extract(axis set, H) as "|"-terminated tokens, with H given as a hierarchy name
        ''' string; the result is not passed through OptimizeMdxCommand.
        ''' </summary>
        Public Function GetExtractString(ByVal MyHeirarchy As String) As String Implements IPivotAxis.GetExtractString

            Dim strExtractString As String
            strExtractString = ""
            strExtractString = strExtractString & "Extract|"
            strExtractString = strExtractString & "(|"
            strExtractString = strExtractString & Me.NoDimensionPropertiesString & "|"
            strExtractString = strExtractString & ",|"
            strExtractString = strExtractString & MyHeirarchy & "|"
            strExtractString = strExtractString & ")|"
            GetExtractString = strExtractString

        End Function

        ''' <summary>
        ''' Builds the same Extract fragment, taking the name from the hierarchy object's
        ''' UniqueName; Member calls this overload, and MyHeirarchy must not be Nothing here.
        ''' </summary>
        Public Function GetExtractString(ByVal MyHeirarchy As Cydalio.Connectors.Olap.Hierarchy) As String Implements IPivotAxis.GetExtractString

            Dim strExtractString As String
            strExtractString = ""
            strExtractString = strExtractString & "Extract|"
            strExtractString = strExtractString & "(|"
            strExtractString = strExtractString & Me.NoDimensionPropertiesString & "|"
            strExtractString = strExtractString & ",|"
            strExtractString = strExtractString & MyHeirarchy.UniqueName & "|"
            strExtractString = strExtractString & ")|"
            GetExtractString = strExtractString

        End Function

        ''' <summary>
        ''' The set of the hierarchy's members on the axis, as MDX: the axis set when the hierarchy is the axis's
        ''' one, else its extract (the first commit's result reader parses it into an MDX member of the hierarchy).
        ''' </summary>
        Public Function Member(ByVal MyHeirarchy As Cydalio.Connectors.Olap.Hierarchy) As String
            ' When the axis holds zero or one hierarchy, the axis set already covers only that
            ' hierarchy and is returned without Extract. MyHeirarchy is not read on this path, and
            ' reading PivotHierarchies creates the collection if needed.
            If Me.PivotHierarchies.Count <= 1 Then Return Me.NoDimensionPropertiesString
            ' With more than one hierarchy, only this path passes its Extract fragment through
            ' OptimizeMdxCommand.
            Return Cydalio.Common.Constants.CommonRoutines.OptimizeMdxCommand(Me.GetExtractString(MyHeirarchy))
        End Function

        ''' <summary>
        ''' Not derived from the MDX: callers set it, and Clone copies it.
        ''' </summary>
        Public Property IsMeasuresDefined As Boolean Implements IPivotAxis.IsMeasuresDefined
            Get
                Return mvarAxisWithMeasures

            End Get

            Set(value As Boolean)
                mvarAxisWithMeasures = value

            End Set
        End Property

        ''' <summary>
        ''' Has no setter and reflects only the last parse done by the MDX setter.
        ''' </summary>
        Public ReadOnly Property IsPropertiesDefined As Boolean Implements IPivotAxis.IsPropertiesDefined
            Get
                Return mvarAxisWithProperties

            End Get
        End Property

        ''' <summary>
        ''' The getter returns the stored text after the setter has processed it, not the raw value
        ''' that was assigned.
        ''' </summary>
        Public Property MDX As String Implements IPivotAxis.MDX
            Get
                Return mvarAxisClause
            End Get

            Set(value As String)
                ' A value of Nothing is stored and then fails at the next Trim with a
                ' NullReferenceException, so no parse runs for it.
                mvarAxisClause = value
                mvarAxisClause = mvarAxisClause.Trim()
                ' The strips run in a fixed order (CR-LF pair, CR, LF, CR again, tab), and the
                ' closing Trim removes any spaces they leave at either end.
                mvarAxisClause = Cydalio.Common.Constants.CommonRoutines.StripLeadingTokens(mvarAxisClause, vbCrLf)
                mvarAxisClause = Cydalio.Common.Constants.CommonRoutines.StripLeadingTokens(mvarAxisClause, vbCr)
                mvarAxisClause = Cydalio.Common.Constants.CommonRoutines.StripLeadingTokens(mvarAxisClause, vbLf)
                mvarAxisClause = Cydalio.Common.Constants.CommonRoutines.StripLeadingTokens(mvarAxisClause, vbCr)
                mvarAxisClause = Cydalio.Common.Constants.CommonRoutines.StripLeadingTokens(mvarAxisClause, vbTab)
                mvarAxisClause = mvarAxisClause.Trim()
                ' Parsing runs after the clean-up and on every assignment, so the properties flag
                ' and clause follow the latest stored clause.
                Me.ParseMemberProperties()

            End Set
        End Property

        ''' <summary>
        ''' Returns the axis set: the clause without a leading NON EMPTY and without everything from
        ''' DIMENSION PROPERTIES onward; that tail is kept in mvarDimensionPropertiesString.
        ''' </summary>
        Public ReadOnly Property NoDimensionPropertiesString As String Implements IPivotAxis.NoDimensionPropertiesString

            Get
                Dim intPosition As Integer
                Dim returnString As String
                Dim NonEmptyNeeded As Boolean

                returnString = ""
                ' Every read clears this field and fills it again below. DimensionPropertiesString
                ' reads this getter first, and each fragment builder refreshes the field as a
                ' side effect.
                mvarDimensionPropertiesString = ""

                ' InStr with a Text comparison is case-insensitive and 1-based, and 0 means the
                ' token is absent; ParseMemberProperties uses FindMDXTokenPosition for the same
                ' search instead.
                intPosition = InStr(1, Me.MDX, "DIMENSION PROPERTIES", CompareMethod.Text)
                If intPosition > 0 Then
                    mvarDimensionPropertiesString = Mid(Me.MDX, intPosition)
                Else
                    mvarDimensionPropertiesString = ""
                End If

                If mvarDimensionPropertiesString = "" Then
                    ' UCase makes the check for the nine-character NON EMPTY prefix
                    ' case-insensitive. The setter has already trimmed MDX, so Mid on the
                    ' untrimmed text starts right after the prefix.
                    NonEmptyNeeded = UCase(Left(Trim(Me.MDX), Len("NON EMPTY"))) = "NON EMPTY"

                    If NonEmptyNeeded Then
                        ' With no properties tail, the text is returned without passing through
                        ' OptimizeMdxCommand.
                        returnString = Trim(Mid(Me.MDX, Len("NON EMPTY") + 1))
                    Else
                        returnString = Me.MDX
                    End If
                Else
                    NonEmptyNeeded = UCase(Left(Trim(Me.MDX), Len("NON EMPTY"))) = "NON EMPTY"

                    If NonEmptyNeeded Then
                        returnString = Trim(Mid(Me.MDX, Len("NON EMPTY") + 1))
                        ' The token is found again in the shortened text because removing the
                        ' prefix moves it. Example: "NON EMPTY {[A].Members} DIMENSION PROPERTIES
                        ' [A].[Key]" becomes "{[A].Members} DIMENSION PROPERTIES [A].[Key]" with
                        ' the token at 15, leaving the tail "DIMENSION PROPERTIES [A].[Key]" and
                        ' "{[A].Members} " for OptimizeMdxCommand.
                        intPosition = InStr(1, returnString, "DIMENSION PROPERTIES", CompareMethod.Text)
                        mvarDimensionPropertiesString = Mid(returnString, intPosition)
                        returnString = Cydalio.Common.Constants.CommonRoutines.OptimizeMdxCommand(Left(returnString, intPosition - 1))
                    Else
                        returnString = Me.MDX
                        ' Without the prefix, the first position would also be right, and it is
                        ' looked up again the same way.
                        intPosition = InStr(1, returnString, "DIMENSION PROPERTIES", CompareMethod.Text)
                        mvarDimensionPropertiesString = Mid(returnString, intPosition)
                        returnString = Cydalio.Common.Constants.CommonRoutines.OptimizeMdxCommand(Left(returnString, intPosition - 1))
                    End If
                End If

                Return returnString
            End Get

        End Property

        ''' <summary>
        ''' Any integer is accepted; values outside -1 to 4 only surface as AxisIndexUndefined
        ''' through PivotAxisIndex.
        ''' </summary>
        Public Property Number As Integer Implements IPivotAxis.Number
            Get
                Return mvarAxisNumber
            End Get

            Set (value As Integer)
                mvarAxisNumber = value
            End Set

        End Property

        ''' <summary>
        ''' Created on first read and never Nothing afterwards. Clone reads the collection through
        ''' this getter.
        ''' </summary>
        Public ReadOnly Property PivotHierarchies As PivotHierarchies Implements IPivotAxis.PivotHierarchies
            Get

                If mvarPivotHierarchies Is Nothing Then
                    mvarPivotHierarchies = New PivotHierarchies()
                End If
                Return mvarPivotHierarchies
            End Get
        End Property

#End Region

#Region "Helper Methods to public methods"
        ''' <summary>
        ''' Returns a Cydalio Common Strings of hierarchy unique names for members in axis
        ''' </summary>
        Public Function GetHierarchies() As Cydalio.Common.Strings.CPStrings

            Dim result As Cydalio.Common.Strings.CPStrings

            result = New Cydalio.Common.Strings.CPStrings
            If Me.PivotHierarchies Is Nothing Then
                Return result
            End If

            If Me.PivotHierarchies.Count <= 0 Then
                Return result
            End If

            ' Adds one unique name per hierarchy, in the order the collection enumerates them.
            For Each aHierarchy As PivotHierarchy In Me.PivotHierarchies
                result.Add(aHierarchy.UniqueName)
            Next aHierarchy
            Return result
        End Function

        ''' <summary>
        ''' Called from the MDX setter after clean-up; it sets mvarAxisWithProperties and, when the
        ''' token is found, mvarAxisDimensionPropertiesClause from the stored clause.
        ''' </summary>
        Private Sub ParseMemberProperties()

            Dim lngMark As Integer

            ' Resetting first makes a clause without the token leave the flag False, even when an
            ' earlier clause had properties.
            mvarAxisWithProperties = False

            ' The search runs on an upper-case copy, while Mid cuts the original text at the same
            ' position, so the clause keeps its original case. Example: a token at 15 gives Mid
            ' from 15 + 20 = 35, just past "PROPERTIES", and the result is then trimmed.
            lngMark = Cydalio.Common.Constants.CommonRoutines.FindMDXTokenPosition(mvarAxisClause.ToUpper, "DIMENSION PROPERTIES", 1, True, True)

            If lngMark > 0 Then
                mvarAxisDimensionPropertiesClause = Trim(Mid(mvarAxisClause, lngMark + Len("DIMENSION PROPERTIES")))
                mvarAxisWithProperties = True
            Else
                lngMark = Cydalio.Common.Constants.CommonRoutines.FindMDXTokenPosition(mvarAxisClause.ToUpper, "DIMENSION PROPERTIES", 1, True, True)
                If lngMark > 0 Then
                    mvarAxisDimensionPropertiesClause = Trim(Mid(mvarAxisClause, lngMark + Len("DIMENSION PROPERTIES")))
                    mvarAxisWithProperties = True
                End If
            End If
        End Sub

#End Region

    End Class

End Namespace
