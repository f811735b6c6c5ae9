' Builds and reshapes the MDX held by the parser. PrepareMdxForSubcube turns each parser hierarchy
' into a nested sub-select over the cube and stores the formatted text in mvarSelectMdx.
' IsolateHierarchy narrows the parser objects to one hierarchy and then rebuilds the hierarchy
' list. It uses UpdateDisplayMode and function cloning to bring back display modes, member
' properties and that hierarchy's functions from a snapshot taken beforehand.
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap

Namespace OlapParser
Partial Public Class Parser

	#Region " Objects and variables "

		#Region " Objects "

		#End Region

	#End Region

  Public Function PrepareMdxForSubcube(ByVal MyCube As Cube, Optional ByVal MyRebuild As Boolean = False) As Boolean

    Dim BlnIsOk As Boolean
    Dim IntCounter1, IntCounter2 As Integer
    Dim StrLastMdx As String

    BlnIsOk = False

    ' The field is cleared before the early returns, so a parser with no hierarchies leaves an
    ' empty query and returns False.
    mvarSelectMdx = String.Empty

    If MyRebuild Then
      Me.Rebuild()
    End If

    If mvarParserHierarchies Is Nothing Then

      Return BlnIsOk

    ElseIf mvarParserHierarchies.Count <= 0 Then

      Return BlnIsOk

    End If

    ' Iterates in reverse so the last hierarchy becomes the outermost SELECT and index 0 reads
    ' FROM the cube itself; every other pass opens "(" for the next inner SELECT. With two
    ' hierarchies this gives SELECT H1 ... FROM (SELECT H0 ... FROM [Cube]).
    For IntCounter2 = mvarParserHierarchies.Count - 1 To 0 Step -1

      mvarSelectMdx &= "SELECT|"

      ' The function form needs both the collection-level flag and functions on this hierarchy;
      ' otherwise the plain command is wrapped in braces as a set.
      If mvarParserHierarchies.IsFunctionDefined AndAlso mvarParserHierarchies(IntCounter2).ParserFunctions.Count > 0 Then

        mvarSelectMdx &= mvarParserHierarchies(IntCounter2).GetHeirarchyCommandWithFunction()
        mvarSelectMdx &= "|"

      Else

        mvarSelectMdx &= "{|"
        mvarSelectMdx &= mvarParserHierarchies(IntCounter2).GetHeirarchyCommand()
        mvarSelectMdx &= "}|"

      End If

      mvarSelectMdx &= "ON AXIS(0) |"
      mvarSelectMdx &= "FROM|"

      If IntCounter2 = 0 Then

        mvarSelectMdx &= "[" & MyCube.Name & "]"

      Else

        mvarSelectMdx &= "(|"

      End If

    Next

    If mvarParserHierarchies.Count > 1 Then

      ' Adds one ")" for each "(" opened above, which is Count - 1 of them, to balance the
      ' nesting.
      For IntCounter1 = 1 To mvarParserHierarchies.Count - 1

        mvarSelectMdx &= ")|"

      Next

    End If

    If Not String.IsNullOrEmpty(mvarSelectMdx) AndAlso Not (Me.ParserFunctions Is Nothing) AndAlso Me.ParserFunctions.Count > 0 Then

      ' Each parser-level function receives the text built so far, so later functions wrap the
      ' output of earlier ones.
      For Each MyFunction As ParserFunction In Me.ParserFunctions
        StrLastMdx = mvarSelectMdx
        mvarSelectMdx = MyFunction.ToString(StrLastMdx)
      Next

    End If

    If Not String.IsNullOrEmpty(mvarSelectMdx) Then

      ' The "|" markers are left in the text until this formatting call.
      mvarSelectMdx = Cydalio.Common.Constants.CommonRoutines.FormatMdxSyntax(mvarSelectMdx)

    End If

    BlnIsOk = Not String.IsNullOrEmpty(mvarSelectMdx)

    Return BlnIsOk

  End Function

  Friend Sub UpdateDisplayMode(ByVal MyParserHierarchies As ParserHierarchies)

    Dim MyParserHierarchy As ParserHierarchy
    Dim MyMemberProperty As ParserMemberProperty
    Dim MyNewMemberProperty As ParserMemberProperty

    ' Does nothing when either the source or the current hierarchy collection is missing or empty.
    If MyParserHierarchies is Nothing Then

    ElseIf MyParserHierarchies.Count <= 0 then

    Else

      If Me.ParserHierarchies Is Nothing Then

      ElseIf Me.ParserHierarchies.Count <= 0 then

      Else

        For Each MyParserHierarchy in MyParserHierarchies

          ' Hierarchies are matched by unique name; source entries with no current match are
          ' skipped.
          If Not (Me.ParserHierarchies(MyParserHierarchy.UniqueName))  is nothing then

            Me.ParserHierarchies(MyParserHierarchy.UniqueName).DisplayMode = MyParserHierarchy.DisplayMode
            Me.ParserHierarchies(MyParserHierarchy.UniqueName).DisplayMode = MyParserHierarchy.DisplayMode

            If MyParserHierarchy.ParserMemberProperties.Count > 0 then

              For Each MyMemberProperty in MyParserHierarchy.ParserMemberProperties

                ' Member properties are appended as clones, so the source collection keeps its own
                ' instances.
                MyNewMemberProperty = CType(MyMemberProperty.Clone(), ParserMemberProperty)

                If not MyNewMemberProperty is nothing then

                  Me.ParserHierarchies(MyParserHierarchy.UniqueName).ParserMemberProperties.Add(MyNewMemberProperty)

                End If

              Next

            End If
          End If
        Next

      End If

    End If

  End Sub

  Public Sub IsolateHierarchy(ByVal MyHierarchy As Hierarchy)

    Dim MyParserHierarchies As ParserHierarchies = Nothing
    Dim MyParserFunction As ParserFunction

    If Not (Me.ParserHierarchies Is Nothing) AndAlso Me.ParserHierarchies.Count > 0 Then
      ' The snapshot must be cloned before Isolate and Clear, which replace and empty the current
      ' hierarchies it is copied from.
      MyParserHierarchies = Me.ParserHierarchies.Clone(Me.ParserHierarchies.IsFunctionDefined, True)
    End If

    mvarParserObjects = mvarParserObjects.Isolate(MyHierarchy.UniqueName)

    Me.ParserHierarchies.Clear()
    ' Rebuilds the hierarchy list from the isolated parser objects.
    Me.ExtractParserObjects()

    Me.ParserFilterMembers.Clear()

    If Not (Me.ParserHierarchies Is Nothing) AndAlso Me.ParserHierarchies.Count > 0 Then
      ' Reapplies display modes and member properties from the snapshot onto the rebuilt
      ' hierarchies.
      Me.UpdateDisplayMode(MyParserHierarchies)
    End If

    If Not (MyParserHierarchies Is Nothing) AndAlso MyParserHierarchies.Count > 0 AndAlso MyParserHierarchies.IsFunctionDefined Then

      For Each MyParserHierarchy As ParserHierarchy in MyParserHierarchies

        ' Functions are restored only for the isolated hierarchy, matched by its unique name.
        If (MyParserHierarchy.ParserFunctions.Count > 0) And (MyParserHierarchy.UniqueName = MyHierarchy.UniqueName) then

          If Not (Me.ParserHierarchies(MyParserHierarchy.UniqueName) is nothing) then

            For Each MyParserFunction In MyParserHierarchy.ParserFunctions

              Me.ParserHierarchies(MyParserHierarchy.UniqueName).ParserFunctions.Add(CType(MyParserFunction.Clone(), ParserFunction))

            Next

          End If

        End If

      Next

    End If

  End Sub

End Class
End Namespace
