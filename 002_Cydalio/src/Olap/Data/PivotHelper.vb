' Splits an MDX query into its WITH, SELECT, FROM, WHERE and CELL PROPERTIES clauses and stores
' them on a PivotData object, together with the normalised query text and one set per axis. The
' three parse routines follow the same sequence. First they rewrite axis names to "ON AXIS(n)" and
' locate each keyword. Then they slice the text between keyword positions, reformat the WITH
' clause through ParseMDXWithCommand, and cut the SELECT clause into axis sets ordered by axis
' number. ParseMdxCommand hands the work to ParseMdxCommand2008 when the cube's server type is
' above zero. Every routine swallows exceptions, so a failure leaves the PivotData holding
' whatever fields had already been assigned.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Constants


Namespace Olap.Data

  ''' <summary>
  ''' Holds only shared routines and no state. All positions are 1-based, as InStr, InStrRev and Mid
  ''' use them, and 0 means a keyword was not found.
  ''' </summary>
  Public Class PivotHelper

#Region "Parse MDX Command"
    ''' <summary>
    ''' Fills MyQueryResult from MyMdxCommand. CurrentMdx gets the normalised text, the five clause
    ''' properties get the sliced clauses, and PivotAxes receives one set per axis. SelectClause is
    ''' finally overwritten with those sets joined by a comma and CRLF, without their ON parts.
    ''' MyIsInternalQuery only decides whether MDX comments are removed first. Unlike the 2005 and
    ''' 2008 routines, this one always searches for WHERE, even when FROM is followed by a
    ''' parenthesised subselect.
    ''' </summary>
    Public Shared Sub ParseMdxCommand(ByVal MyMdxCommand As String, ByRef MyQueryResult As PivotData, Optional ByVal MyIsInternalQuery As Boolean = False)

      Dim MyIndex As Integer
      Dim MyPosition As Integer
      Dim MyEndPosition As Integer
      Dim MyCommaPosition As Integer
      Dim MyAxes As String()
      Dim MyAxisCount As Integer
      Dim MyCellPropertiesPosition As Integer
      Dim MyCellPropertiesClause As String
      Dim MyFromPosition As Integer
      Dim MyStartPosition As Integer
      Dim MySelectPosition As Integer
      Dim MySelectClause As String
      Dim MyWherePosition As Integer
      Dim MyWhereClause As String
      Dim MyWithClause As String
      Dim MyAxisStrings As String()

      ' Routing depends only on ServerType: any value above zero uses the 2008 parser and returns.
      ' This property chain is read before the Try block, so if Cube or Server is Nothing the
      ' exception reaches the caller instead of being swallowed.
      If MyQueryResult.Cube.Server.ServerType > 0 Then
        ParseMdxCommand2008(MyMdxCommand, MyQueryResult, MyIsInternalQuery)
        Exit Sub
      End If

      ' Initialised here because it is assigned only on some branches below, yet it is always
      ' passed to AppendLeadingSpaces and stored.
      Dim MyFromClause As String = String.Empty

      Try

        MyAxisStrings = Nothing

        ' Only internal queries have their comments removed. For other text, the InStrRev
        ' fallbacks below can still match a keyword that is written inside a comment.
        If MyIsInternalQuery Then
          MyMdxCommand = CommonRoutines.RemoveMDXComments(MyMdxCommand)
        End If

        ' Named axes are mapped to numbered form so that the axis scan later only has to look for
        ' "ON AXIS(". COLUMNS becomes 0, ROWS 1, PAGES 2, SECTIONS 3 and CHAPTERS 4. Matching
        ' ignores case (CompareMethod.Text), and the count of -1 replaces every occurrence.
        MyMdxCommand = Trim(Replace(MyMdxCommand, "ON COLUMNS", "ON AXIS(0)", 1, -1, CompareMethod.Text))
        MyMdxCommand = Trim(Replace(MyMdxCommand, "ON ROWS", "ON AXIS(1)", 1, -1, CompareMethod.Text))
        MyMdxCommand = Trim(Replace(MyMdxCommand, "ON PAGES", "ON AXIS(2)", 1, -1, CompareMethod.Text))
        MyMdxCommand = Trim(Replace(MyMdxCommand, "ON SECTIONS", "ON AXIS(3)", 1, -1, CompareMethod.Text))
        MyMdxCommand = Trim(Replace(MyMdxCommand, "ON CHAPTERS", "ON AXIS(4)", 1, -1, CompareMethod.Text))

        ' Rewrites numeric axis references such as " ON 1" into " ON AXIS(1)" for every number
        ' from 0 through 127. Each number is handled twice: once after a space, and once at the
        ' start of a line, where the CRLF before ON is replaced by a space.
        For MyIndex = 0 To 127
          MyMdxCommand = Trim(Replace(MyMdxCommand, " ON " & CStr(MyIndex), " ON AXIS(" & CStr(MyIndex) & ")", 1, -1, CompareMethod.Text))
          MyMdxCommand = Trim(Replace(MyMdxCommand, vbCrLf & "ON " & CStr(MyIndex), " ON AXIS(" & CStr(MyIndex) & ")", 1, -1, CompareMethod.Text))
        Next

        ' Normalisation happens after the rewrites, so CurrentMdx and every keyword position below
        ' refer to the same final text.
        MyMdxCommand = CommonRoutines.OptimizeMdxCommand(MyMdxCommand)
        MyQueryResult.CurrentMdx = MyMdxCommand

        ' Each keyword is looked up first with FindMDXTokenPosition. Only when that returns 0 does
        ' the code fall back to InStrRev, which finds the last occurrence and prefers one followed
        ' by a line break over a bare match.
        MySelectPosition = CommonRoutines.FindMDXTokenPosition(MyMdxCommand, "SELECT", 1, True, True)
        If MySelectPosition = 0 Then
          MySelectPosition = InStrRev(MyMdxCommand, "SELECT" & vbCrLf, -1, CompareMethod.Text)
        End If
        If MySelectPosition = 0 Then
          MySelectPosition = InStrRev(MyMdxCommand, "SELECT", -1, CompareMethod.Text)
        End If

        ' FROM has one extra fallback, "FROM(" with no space, so a FROM written directly against a
        ' subselect is still found before the bare last-occurrence search.
        MyFromPosition = CommonRoutines.FindMDXTokenPosition(MyMdxCommand, "FROM", 1, True, True)
        If MyFromPosition = 0 Then
          MyFromPosition = InStrRev(MyMdxCommand, "FROM" & vbCrLf, -1, CompareMethod.Text)
        End If
        If MyFromPosition = 0 Then
          MyFromPosition = InStrRev(MyMdxCommand, "FROM(", -1, CompareMethod.Text)
        End If
        If MyFromPosition = 0 Then
          MyFromPosition = InStrRev(MyMdxCommand, "FROM", -1, CompareMethod.Text)
        End If

        MyWherePosition = CommonRoutines.FindMDXTokenPosition(MyMdxCommand, "WHERE", 1, True, True)
        If MyWherePosition = 0 Then
          MyWherePosition = InStrRev(MyMdxCommand, "WHERE" & vbCrLf, -1, CompareMethod.Text)
        End If
        If MyWherePosition = 0 Then
          MyWherePosition = InStrRev(MyMdxCommand, "WHERE", -1, CompareMethod.Text)
        End If

        ' CELL PROPERTIES has no InStrRev fallback. When FindMDXTokenPosition returns 0, the
        ' clause stays empty and does not bound the WHERE or FROM slices.
        MyCellPropertiesPosition = CommonRoutines.FindMDXTokenPosition(MyMdxCommand, "CELL PROPERTIES", 1, True, True)

        ' A WITH clause is recognised only when the command itself begins with WITH. It is the
        ' text from position 5 up to the character before SELECT. For "WITH SET s AS {} SELECT
        ' ...", SELECT is at 18, so Mid(text, 5, 13) takes " SET s AS {} " before trimming.
        If UCase(Left(MyMdxCommand, Len("WITH"))) = UCase("WITH") Then
          MyWithClause = Trim(Mid(MyMdxCommand, Len("WITH") + 1, MySelectPosition - Len("WITH") - 1))
        Else
          MyWithClause = ""
        End If
        MyWithClause = CommonRoutines.AppendLeadingSpaces(MyWithClause)

        ' The clause is everything from one character past the keyword to the end of the text.
        If MyCellPropertiesPosition > 0 Then
          MyCellPropertiesClause = Trim(Mid(MyMdxCommand, MyCellPropertiesPosition + Len("CELL PROPERTIES") + 1))
        Else
          MyCellPropertiesClause = ""
        End If
        MyCellPropertiesClause = CommonRoutines.AppendLeadingSpaces(MyCellPropertiesClause)

        If MyWherePosition > 0 Then
          ' WHERE runs up to a CELL PROPERTIES clause that follows it, else to the end of the text.
          If MyCellPropertiesPosition > MyWherePosition Then
            MyWhereClause = Trim(Mid(MyMdxCommand, MyWherePosition + Len("WHERE"), MyCellPropertiesPosition - MyWherePosition - Len("WHERE")))
          Else
            MyWhereClause = Trim(Mid(MyMdxCommand, MyWherePosition + Len("WHERE") + 1))
          End If
        Else
          MyWhereClause = ""
        End If
        MyWhereClause = CommonRoutines.AppendLeadingSpaces(MyWhereClause)

        ' FROM ends at WHERE when there is one, else at CELL PROPERTIES, else at the end of the
        ' text. In "SELECT {[A]} ON AXIS(0) FROM [Cube] WHERE ([C])", FROM is at 25 and WHERE at
        ' 37, so Mid(text, 29, 8) gives " [Cube] " before trimming.
        If MyWherePosition > 0 Then
          MyFromClause = Trim(Mid(MyMdxCommand, MyFromPosition + Len("FROM"), MyWherePosition - MyFromPosition - Len("FROM")))
        ElseIf MyCellPropertiesPosition > 0 Then
          If MyFromPosition > 0 Then
            MyFromClause = Trim(Mid(MyMdxCommand, MyFromPosition + Len("FROM"), MyCellPropertiesPosition - MyFromPosition - Len("FROM")))
          End If
        Else
          If MyFromPosition > 0 Then
            MyFromClause = CommonRoutines.OptimizeMdxCommand(Mid(MyMdxCommand, MyFromPosition + Len("FROM")))
          End If
        End If
        MyFromClause = CommonRoutines.AppendLeadingSpaces(MyFromClause)

        ' SELECT runs up to FROM, or to the end of the text when no FROM was found.
        If MyFromPosition > 0 Then
          MySelectClause = Trim(Mid(MyMdxCommand, MySelectPosition + Len("SELECT"), MyFromPosition - MySelectPosition - Len("SELECT")))
        Else
          MySelectClause = Trim(Mid(MyMdxCommand, MySelectPosition + Len("SELECT")))
        End If
        MySelectClause = CommonRoutines.AppendLeadingSpaces(MySelectClause)

        ' ParseMDXWithCommand puts each SET, MEMBER, CACHE or CELL CALCULATION definition on its
        ' own line; the Trim that follows removes the final line break.
        If MyWithClause <> "" Then
          MyWithClause = ParseMDXWithCommand(MyWithClause)
        End If

        ' Every clause is trimmed before it is stored, so no leading or trailing spaces reach the
        ' PivotData, including any that AppendLeadingSpaces added.
        MyWithClause = Trim(MyWithClause)
        MySelectClause = Trim(MySelectClause)
        MyFromClause = Trim(MyFromClause)
        MyWhereClause = Trim(MyWhereClause)
        MyCellPropertiesClause = Trim(MyCellPropertiesClause)

        MyQueryResult.WithClause = MyWithClause
        ' This value still holds the ON AXIS parts. It is replaced at the end once the axes have
        ' been split out, so it only survives if an exception stops the parse before then.
        MyQueryResult.SelectClause = MySelectClause
        MyQueryResult.FromClause = MyFromClause
        MyQueryResult.WhereClause = MyWhereClause
        MyQueryResult.CellPropertiesClause = MyCellPropertiesClause

        ' Cuts the SELECT clause into one piece per "ON AXIS(". Each piece runs from just after
        ' the previous axis's closing parenthesis up to and including its own, so it ends in "ON
        ' AXIS(n)". For "{[A]} ON AXIS(0), {[B]} ON AXIS(1)", the pieces are "{[A]} ON AXIS(0)"
        ' and ", {[B]} ON AXIS(1)".
        MyAxisCount = 0
        MyStartPosition = 0
        MyPosition = InStr(MyStartPosition + 1, MySelectClause, "ON AXIS(", CompareMethod.Text)

        Do While MyPosition > 0
          MyCommaPosition = 0
          MyEndPosition = InStr(MyPosition + Len("ON AXIS("), MySelectClause, ")", CompareMethod.Text)
          ReDim Preserve MyAxisStrings(MyAxisCount)
          ' From the third piece on, the cut starts after the first comma in the segment. The
          ' first two pieces are taken whole, and their separator comma is removed by the loop
          ' below.
          If MyAxisCount > 1 Then
            MyCommaPosition = InStr(1, Trim(Mid(MySelectClause, MyStartPosition + 1, MyEndPosition - MyStartPosition)), ",", CompareMethod.Text)
            MyAxisStrings(MyAxisCount) = Trim(Mid(MySelectClause, MyStartPosition + MyCommaPosition + 1, MyEndPosition - MyStartPosition - MyCommaPosition))
            MyAxisStrings(MyAxisCount) = CommonRoutines.StripLeadingTokens(MyAxisStrings(MyAxisCount), vbCrLf)
            MyAxisStrings(MyAxisCount) = CommonRoutines.StripTrailingTokens(MyAxisStrings(MyAxisCount), vbCrLf)
          Else
            MyAxisStrings(MyAxisCount) = Trim(Mid(MySelectClause, MyStartPosition + 1, MyEndPosition - MyStartPosition))
            MyAxisStrings(MyAxisCount) = CommonRoutines.StripLeadingTokens(MyAxisStrings(MyAxisCount), vbCrLf)
            MyAxisStrings(MyAxisCount) = CommonRoutines.StripTrailingTokens(MyAxisStrings(MyAxisCount), vbCrLf)
          End If
          MyAxisStrings(MyAxisCount) = Trim(MyAxisStrings(MyAxisCount))
          ' The next search starts after this axis's closing parenthesis, so each "ON AXIS(" is
          ' consumed once. The loop stops when InStr returns 0, leaving MyAxisCount equal to the
          ' number of pieces.
          MyStartPosition = MyEndPosition
          MyPosition = InStr(MyStartPosition + 1, MySelectClause, "ON AXIS(", CompareMethod.Text)
          MyAxisCount += 1
        Loop

        ' Removes separator residue from the front of each piece, in this order: a comma, then
        ' CRLF, then a lone CR, then a lone LF.
        For MyIndex = 0 To MyAxisCount - 1
          If Left(MyAxisStrings(MyIndex), 1) = "," Then
            MyAxisStrings(MyIndex) = Trim(Mid(MyAxisStrings(MyIndex), 2))
          End If
          If Left(MyAxisStrings(MyIndex), 2) = vbCrLf Then
            MyAxisStrings(MyIndex) = Trim(Mid(MyAxisStrings(MyIndex), 3))
          End If
          If Left(MyAxisStrings(MyIndex), 1) = vbCr Then
            MyAxisStrings(MyIndex) = Trim(Mid(MyAxisStrings(MyIndex), 2))
          End If
          If Left(MyAxisStrings(MyIndex), 1) = vbLf Then
            MyAxisStrings(MyIndex) = Trim(Mid(MyAxisStrings(MyIndex), 2))
          End If
        Next

        ' When no "ON AXIS(" was found, the count is 0 and the upper bound is -1. That gives an
        ' empty array, so the loops below do nothing, PivotAxes gets nothing added, and
        ' SelectClause ends up empty.
        ReDim Preserve MyAxes(MyAxisCount - 1)

        ' Orders the sets by axis number. For each target number, it looks for the piece whose
        ' digits just before the final ")" equal that number and keeps the text before "ON AXIS(".
        ' For "{[A]} ON AXIS(0)" (length 16), Mid(s, 15, 1) is "0", so MyAxes(0) becomes "{[A]} ".
        ' The digit width read, 1, 2 or 3, is chosen by the piece's place in the list, MyPosition.
        ' A non-digit makes CInt throw, which ends the parse.
        For MyIndex = 0 To MyAxisCount - 1
          For MyPosition = 0 To MyAxisCount - 1
            If MyPosition < 10 Then
              If CInt(Mid(MyAxisStrings(MyPosition), Len(MyAxisStrings(MyPosition)) - 1, 1)) = MyIndex Then
                MyAxes(MyIndex) = Left(MyAxisStrings(MyPosition), InStr(1, MyAxisStrings(MyPosition), "ON AXIS(", CompareMethod.Text) - 1)
                Exit For
              End If
            ElseIf MyPosition > 10 And MyPosition < 100 Then
              If CInt(Mid(MyAxisStrings(MyPosition), Len(MyAxisStrings(MyPosition)) - 2, 2)) = MyIndex Then
                MyAxes(MyIndex) = Left(MyAxisStrings(MyPosition), InStr(1, MyAxisStrings(MyPosition), "ON AXIS(", CompareMethod.Text) - 1)
                Exit For
              End If
            Else
              If CInt(Mid(MyAxisStrings(MyPosition), Len(MyAxisStrings(MyPosition)) - 3, 3)) = MyIndex Then
                MyAxes(MyIndex) = Left(MyAxisStrings(MyPosition), InStr(1, MyAxisStrings(MyPosition), "ON AXIS(", CompareMethod.Text) - 1)
                Exit For
              End If
            End If
          Next
        Next

        ' Rebuilds SELECT from the ordered sets alone, joined by a comma and CRLF. Each set is
        ' also appended to PivotAxes, which is added to rather than cleared here, so any entries
        ' it already held stay in front.
        MySelectClause = ""
        For MyIndex = 0 To MyAxisCount - 1
          MyQueryResult.PivotAxes.Add(CommonRoutines.OptimizeMdxCommand(MyAxes(MyIndex)))
          If MyIndex < MyAxisCount - 1 Then
            MySelectClause = MySelectClause & CommonRoutines.OptimizeMdxCommand(MyAxes(MyIndex)) & "," & vbCrLf
          Else
            MySelectClause = MySelectClause & CommonRoutines.OptimizeMdxCommand(MyAxes(MyIndex))
          End If
        Next

        MyQueryResult.SelectClause = MySelectClause

      Catch ex As Exception

      End Try

    End Sub

    ''' <summary>
    ''' Performs the same parse as ParseMdxCommand into MyPivotData, but without the server-type
    ''' routing. It also tests the FROM text: when that text is a single parenthesised subselect,
    ''' the outer WHERE search is skipped and the whole remainder becomes the FROM clause.
    ''' </summary>
    Public Shared Sub ParseMdxCommand2005(ByVal MyMdxCommand As String, ByRef MyPivotData As PivotData, Optional ByVal MyIsInternalQuery As Boolean = False)

      Dim MyIndex As Integer
      Dim MyPosition As Integer
      Dim MyEndPosition As Integer
      Dim MyCommaPosition As Integer
      Dim MyAxes As String()
      Dim MyAxisCount As Integer
      Dim MyCellPropertiesPosition As Integer
      Dim MyCellPropertiesClause As String
      Dim MyFromPosition As Integer
      Dim MyStartPosition As Integer
      Dim MySelectPosition As Integer
      Dim MySelectClause As String
      Dim MyWherePosition As Integer
      Dim MyWhereClause As String
      Dim MyWithClause As String
      Dim MySearchWhere As Boolean
      Dim MyFromText As String
      Dim MyFromClause As String = String.Empty
      Dim MyAxisStrings As String()

      Try

        MyAxisStrings = Nothing

        ' As in ParseMdxCommand, comments are stripped only for internal queries, before any
        ' keyword is searched.
        If MyIsInternalQuery Then
          MyMdxCommand = CommonRoutines.RemoveMDXComments(MyMdxCommand)
        End If

        MyMdxCommand = Trim(Replace(MyMdxCommand, "ON COLUMNS", "ON AXIS(0)", 1, -1, CompareMethod.Text))
        MyMdxCommand = Trim(Replace(MyMdxCommand, "ON ROWS", "ON AXIS(1)", 1, -1, CompareMethod.Text))
        MyMdxCommand = Trim(Replace(MyMdxCommand, "ON PAGES", "ON AXIS(2)", 1, -1, CompareMethod.Text))
        MyMdxCommand = Trim(Replace(MyMdxCommand, "ON SECTIONS", "ON AXIS(3)", 1, -1, CompareMethod.Text))
        MyMdxCommand = Trim(Replace(MyMdxCommand, "ON CHAPTERS", "ON AXIS(4)", 1, -1, CompareMethod.Text))

        For MyIndex = 0 To 127
          MyMdxCommand = Trim(Replace(MyMdxCommand, " ON " & CStr(MyIndex), " ON AXIS(" & CStr(MyIndex) & ")", 1, -1, CompareMethod.Text))
          MyMdxCommand = Trim(Replace(MyMdxCommand, vbCrLf & "ON " & CStr(MyIndex), " ON AXIS(" & CStr(MyIndex) & ")", 1, -1, CompareMethod.Text))
        Next

        MyMdxCommand = CommonRoutines.OptimizeMdxCommand(MyMdxCommand)
        MyPivotData.CurrentMdx = MyMdxCommand

        MySelectPosition = CommonRoutines.FindMDXTokenPosition(MyMdxCommand, "SELECT", 1, True, True)
        If MySelectPosition = 0 Then
          MySelectPosition = InStrRev(MyMdxCommand, "SELECT" & vbCrLf, -1, CompareMethod.Text)
        End If
        If MySelectPosition = 0 Then
          MySelectPosition = InStrRev(MyMdxCommand, "SELECT", -1, CompareMethod.Text)
        End If

        MyFromPosition = CommonRoutines.FindMDXTokenPosition(MyMdxCommand, "FROM", 1, True, True)
        If MyFromPosition = 0 Then
          MyFromPosition = InStrRev(MyMdxCommand, "FROM" & vbCrLf, -1, CompareMethod.Text)
        End If
        If MyFromPosition = 0 Then
          MyFromPosition = InStrRev(MyMdxCommand, "FROM(", -1, CompareMethod.Text)
        End If
        If MyFromPosition = 0 Then
          MyFromPosition = InStrRev(MyMdxCommand, "FROM", -1, CompareMethod.Text)
        End If

        ' MySearchWhere turns False only under three conditions. The text after FROM, up to CELL
        ' PROPERTIES if present, is flattened to one line and trimmed. It must then start with
        ' "(", end with ")", and contain no WHERE that FindMDXTokenPosition reports. This stops
        ' the InStrRev fallbacks from picking up a WHERE that sits inside the subselect's
        ' parentheses.
        MySearchWhere = True
        MyFromText = ""
        If MyFromPosition > 0 Then
          ' This lookup only bounds the subselect test. It is repeated unconditionally below
          ' because this one runs only when FROM was found.
          MyCellPropertiesPosition = CommonRoutines.FindMDXTokenPosition(MyMdxCommand, "CELL PROPERTIES", 1, True, True)
          If MyCellPropertiesPosition > 0 Then
            MyFromText = CommonRoutines.OptimizeMdxCommand(Mid(MyMdxCommand, MyFromPosition + Len("FROM"), MyCellPropertiesPosition - MyFromPosition - Len("FROM")))
          Else
            MyFromText = CommonRoutines.OptimizeMdxCommand(Mid(MyMdxCommand, MyFromPosition + Len("FROM")))
          End If
          If MyFromText <> "" Then
            MyFromText = MyFromText.Trim()
            MyFromText = Replace(MyFromText, vbCrLf, " ", 1, -1, CompareMethod.Binary)
            MyFromText = Replace(MyFromText, vbCr, " ", 1, -1, CompareMethod.Binary)
            MyFromText = Replace(MyFromText, vbLf, " ", 1, -1, CompareMethod.Binary)
            MyFromText = MyFromText.Trim()
            If InStr(MyFromText, "(", CompareMethod.Binary) = 1 AndAlso InStrRev(MyFromText, ")", -1, CompareMethod.Binary) = Len(MyFromText) AndAlso CommonRoutines.FindMDXTokenPosition(MyFromText, "WHERE", 1, True, True) = 0 Then
              MySearchWhere = False
            End If
          End If
        End If

        ' When the search is skipped, MyWherePosition keeps its default of 0. WHERE is then empty,
        ' and FROM runs to CELL PROPERTIES or to the end of the text.
        If MySearchWhere Then
          MyWherePosition = CommonRoutines.FindMDXTokenPosition(MyMdxCommand, "WHERE", 1, True, True)
          If MyWherePosition = 0 Then
            MyWherePosition = InStrRev(MyMdxCommand, "WHERE" & vbCrLf, -1, CompareMethod.Text)
          End If
          If MyWherePosition = 0 Then
            MyWherePosition = InStrRev(MyMdxCommand, "WHERE", -1, CompareMethod.Text)
          End If
        End If

        MyCellPropertiesPosition = CommonRoutines.FindMDXTokenPosition(MyMdxCommand, "CELL PROPERTIES", 1, True, True)

        ' The WITH, CELL PROPERTIES, WHERE, FROM and SELECT slices from here on use the same
        ' arithmetic as ParseMdxCommand.
        If UCase(Left(MyMdxCommand, Len("WITH"))) = UCase("WITH") Then
          MyWithClause = Trim(Mid(MyMdxCommand, Len("WITH") + 1, MySelectPosition - Len("WITH") - 1))
        Else
          MyWithClause = ""
        End If
        MyWithClause = CommonRoutines.AppendLeadingSpaces(MyWithClause)

        If MyCellPropertiesPosition > 0 Then
          MyCellPropertiesClause = Trim(Mid(MyMdxCommand, MyCellPropertiesPosition + Len("CELL PROPERTIES") + 1))
        Else
          MyCellPropertiesClause = ""
        End If
        MyCellPropertiesClause = CommonRoutines.AppendLeadingSpaces(MyCellPropertiesClause)

        If MyWherePosition > 0 Then
          If MyCellPropertiesPosition > MyWherePosition Then
            MyWhereClause = Trim(Mid(MyMdxCommand, MyWherePosition + Len("WHERE"), MyCellPropertiesPosition - MyWherePosition - Len("WHERE")))
          Else
            MyWhereClause = Trim(Mid(MyMdxCommand, MyWherePosition + Len("WHERE") + 1))
          End If
        Else
          MyWhereClause = ""
        End If
        MyWhereClause = CommonRoutines.AppendLeadingSpaces(MyWhereClause)

        ' With the subselect test passed, this branch is not taken, and the parenthesised text,
        ' including any WHERE inside it, becomes FromClause.
        If MyWherePosition > 0 Then
          MyFromClause = Trim(Mid(MyMdxCommand, MyFromPosition + Len("FROM"), MyWherePosition - MyFromPosition - Len("FROM")))
        ElseIf MyCellPropertiesPosition > 0 Then
          If MyFromPosition > 0 Then
            MyFromClause = Trim(Mid(MyMdxCommand, MyFromPosition + Len("FROM"), MyCellPropertiesPosition - MyFromPosition - Len("FROM")))
          End If
        Else
          If MyFromPosition > 0 Then
            MyFromClause = CommonRoutines.OptimizeMdxCommand(Mid(MyMdxCommand, MyFromPosition + Len("FROM")))
          End If
        End If
        MyFromClause = CommonRoutines.AppendLeadingSpaces(MyFromClause)

        If MyFromPosition > 0 Then
          MySelectClause = Trim(Mid(MyMdxCommand, MySelectPosition + Len("SELECT"), MyFromPosition - MySelectPosition - Len("SELECT")))
        Else
          MySelectClause = Trim(Mid(MyMdxCommand, MySelectPosition + Len("SELECT")))
        End If
        MySelectClause = CommonRoutines.AppendLeadingSpaces(MySelectClause)

        If MyWithClause <> "" Then
          MyWithClause = ParseMDXWithCommand(MyWithClause)
        End If

        MyWithClause = Trim(MyWithClause)
        MySelectClause = Trim(MySelectClause)
        MyFromClause = Trim(MyFromClause)
        MyWhereClause = Trim(MyWhereClause)
        MyCellPropertiesClause = Trim(MyCellPropertiesClause)

        MyPivotData.WithClause = MyWithClause
        MyPivotData.SelectClause = MySelectClause
        MyPivotData.FromClause = MyFromClause
        MyPivotData.WhereClause = MyWhereClause
        MyPivotData.CellPropertiesClause = MyCellPropertiesClause

        ' Axis cutting, cleanup and ordering match ParseMdxCommand step for step. Each piece ends
        ' in "ON AXIS(n)", and the digits before its final ")" decide its slot.
        MyAxisCount = 0
        MyStartPosition = 0
        MyPosition = InStr(MyStartPosition + 1, MySelectClause, "ON AXIS(", CompareMethod.Text)

        Do While MyPosition > 0
          MyCommaPosition = 0
          MyEndPosition = InStr(MyPosition + Len("ON AXIS("), MySelectClause, ")", CompareMethod.Text)
          ReDim Preserve MyAxisStrings(MyAxisCount)
          If MyAxisCount > 1 Then
            MyCommaPosition = InStr(1, Trim(Mid(MySelectClause, MyStartPosition + 1, MyEndPosition - MyStartPosition)), ",", CompareMethod.Text)
            MyAxisStrings(MyAxisCount) = Trim(Mid(MySelectClause, MyStartPosition + MyCommaPosition + 1, MyEndPosition - MyStartPosition - MyCommaPosition))
            MyAxisStrings(MyAxisCount) = CommonRoutines.StripLeadingTokens(MyAxisStrings(MyAxisCount), vbCrLf)
            MyAxisStrings(MyAxisCount) = CommonRoutines.StripTrailingTokens(MyAxisStrings(MyAxisCount), vbCrLf)
          Else
            MyAxisStrings(MyAxisCount) = Trim(Mid(MySelectClause, MyStartPosition + 1, MyEndPosition - MyStartPosition))
            MyAxisStrings(MyAxisCount) = CommonRoutines.StripLeadingTokens(MyAxisStrings(MyAxisCount), vbCrLf)
            MyAxisStrings(MyAxisCount) = CommonRoutines.StripTrailingTokens(MyAxisStrings(MyAxisCount), vbCrLf)
          End If
          MyAxisStrings(MyAxisCount) = Trim(MyAxisStrings(MyAxisCount))
          MyStartPosition = MyEndPosition
          MyPosition = InStr(MyStartPosition + 1, MySelectClause, "ON AXIS(", CompareMethod.Text)
          MyAxisCount += 1
        Loop

        For MyIndex = 0 To MyAxisCount - 1
          If Left(MyAxisStrings(MyIndex), 1) = "," Then
            MyAxisStrings(MyIndex) = Trim(Mid(MyAxisStrings(MyIndex), 2))
          End If
          If Left(MyAxisStrings(MyIndex), 2) = vbCrLf Then
            MyAxisStrings(MyIndex) = Trim(Mid(MyAxisStrings(MyIndex), 3))
          End If
          If Left(MyAxisStrings(MyIndex), 1) = vbCr Then
            MyAxisStrings(MyIndex) = Trim(Mid(MyAxisStrings(MyIndex), 2))
          End If
          If Left(MyAxisStrings(MyIndex), 1) = vbLf Then
            MyAxisStrings(MyIndex) = Trim(Mid(MyAxisStrings(MyIndex), 2))
          End If
        Next

        ' With no axes found, this yields an empty array and leaves SelectClause empty.
        ReDim Preserve MyAxes(MyAxisCount - 1)

        For MyIndex = 0 To MyAxisCount - 1
          For MyPosition = 0 To MyAxisCount - 1
            If MyPosition < 10 Then
              If CInt(Mid(MyAxisStrings(MyPosition), Len(MyAxisStrings(MyPosition)) - 1, 1)) = MyIndex Then
                MyAxes(MyIndex) = Left(MyAxisStrings(MyPosition), InStr(1, MyAxisStrings(MyPosition), "ON AXIS(", CompareMethod.Text) - 1)
                Exit For
              End If
            ElseIf MyPosition > 10 And MyPosition < 100 Then
              If CInt(Mid(MyAxisStrings(MyPosition), Len(MyAxisStrings(MyPosition)) - 2, 2)) = MyIndex Then
                MyAxes(MyIndex) = Left(MyAxisStrings(MyPosition), InStr(1, MyAxisStrings(MyPosition), "ON AXIS(", CompareMethod.Text) - 1)
                Exit For
              End If
            Else
              If CInt(Mid(MyAxisStrings(MyPosition), Len(MyAxisStrings(MyPosition)) - 3, 3)) = MyIndex Then
                MyAxes(MyIndex) = Left(MyAxisStrings(MyPosition), InStr(1, MyAxisStrings(MyPosition), "ON AXIS(", CompareMethod.Text) - 1)
                Exit For
              End If
            End If
          Next
        Next

        ' SELECT is rebuilt from the ordered sets, and each set is also appended to PivotAxes.
        MySelectClause = ""
        For MyIndex = 0 To MyAxisCount - 1
          MyPivotData.PivotAxes.Add(CommonRoutines.OptimizeMdxCommand(MyAxes(MyIndex)))
          If MyIndex < MyAxisCount - 1 Then
            MySelectClause = MySelectClause & CommonRoutines.OptimizeMdxCommand(MyAxes(MyIndex)) & "," & vbCrLf
          Else
            MySelectClause = MySelectClause & CommonRoutines.OptimizeMdxCommand(MyAxes(MyIndex))
          End If
        Next

        MyPivotData.SelectClause = MySelectClause

      Catch ex As Exception

      End Try

    End Sub

    ''' <summary>
    ''' Used by ParseMdxCommand for any server type above zero. It follows ParseMdxCommand2005 step
    ''' for step, including the parenthesised-subselect test on FROM, and uses String.IsNullOrEmpty
    ''' and String.Empty where that routine compares with "".
    ''' </summary>
    Public Shared Sub ParseMdxCommand2008(ByVal MyMdxCommand As String, ByRef MyPivotData As PivotData, Optional ByVal MyIsInternalQuery As Boolean = False)

      Dim MyIndex As Integer
      Dim MyPosition As Integer
      Dim MyEndPosition As Integer
      Dim MyCommaPosition As Integer
      Dim MyAxes As String()
      Dim MyAxisCount As Integer
      Dim MyCellPropertiesPosition As Integer
      Dim MyCellPropertiesClause As String
      Dim MyFromPosition As Integer
      Dim MyStartPosition As Integer
      Dim MySelectPosition As Integer
      Dim MySelectClause As String
      Dim MyWherePosition As Integer
      Dim MyWhereClause As String
      Dim MyWithClause As String
      Dim MySearchWhere As Boolean
      Dim MyFromText As String
      Dim MyFromClause As String = String.Empty
      Dim MyAxisStrings As String()

      Try

        MyAxisStrings = Nothing

        ' Comment removal happens before the axis rewrites, so an axis name inside a comment is
        ' not rewritten for internal queries.
        If MyIsInternalQuery Then
          MyMdxCommand = CommonRoutines.RemoveMDXComments(MyMdxCommand)
        End If

        MyMdxCommand = Trim(Replace(MyMdxCommand, "ON COLUMNS", "ON AXIS(0)", 1, -1, CompareMethod.Text))
        MyMdxCommand = Trim(Replace(MyMdxCommand, "ON ROWS", "ON AXIS(1)", 1, -1, CompareMethod.Text))
        MyMdxCommand = Trim(Replace(MyMdxCommand, "ON PAGES", "ON AXIS(2)", 1, -1, CompareMethod.Text))
        MyMdxCommand = Trim(Replace(MyMdxCommand, "ON SECTIONS", "ON AXIS(3)", 1, -1, CompareMethod.Text))
        MyMdxCommand = Trim(Replace(MyMdxCommand, "ON CHAPTERS", "ON AXIS(4)", 1, -1, CompareMethod.Text))

        For MyIndex = 0 To 127
          MyMdxCommand = Trim(Replace(MyMdxCommand, " ON " & CStr(MyIndex), " ON AXIS(" & CStr(MyIndex) & ")", 1, -1, CompareMethod.Text))
          MyMdxCommand = Trim(Replace(MyMdxCommand, vbCrLf & "ON " & CStr(MyIndex), " ON AXIS(" & CStr(MyIndex) & ")", 1, -1, CompareMethod.Text))
        Next

        MyMdxCommand = CommonRoutines.OptimizeMdxCommand(MyMdxCommand)
        MyPivotData.CurrentMdx = MyMdxCommand

        MySelectPosition = CommonRoutines.FindMDXTokenPosition(MyMdxCommand, "SELECT", 1, True, True)
        If MySelectPosition = 0 Then
          MySelectPosition = InStrRev(MyMdxCommand, "SELECT" & vbCrLf, -1, CompareMethod.Text)
        End If
        If MySelectPosition = 0 Then
          MySelectPosition = InStrRev(MyMdxCommand, "SELECT", -1, CompareMethod.Text)
        End If

        MyFromPosition = CommonRoutines.FindMDXTokenPosition(MyMdxCommand, "FROM", 1, True, True)
        If MyFromPosition = 0 Then
          MyFromPosition = InStrRev(MyMdxCommand, "FROM" & vbCrLf, -1, CompareMethod.Text)
        End If
        If MyFromPosition = 0 Then
          MyFromPosition = InStrRev(MyMdxCommand, "FROM(", -1, CompareMethod.Text)
        End If
        If MyFromPosition = 0 Then
          MyFromPosition = InStrRev(MyMdxCommand, "FROM", -1, CompareMethod.Text)
        End If

        ' Same subselect test as in ParseMdxCommand2005. If FROM is followed by "( ... )" and
        ' FindMDXTokenPosition reports no WHERE in it, the outer WHERE stays unset at 0.
        MySearchWhere = True
        MyFromText = ""
        If MyFromPosition > 0 Then
          MyCellPropertiesPosition = CommonRoutines.FindMDXTokenPosition(MyMdxCommand, "CELL PROPERTIES", 1, True, True)
          If MyCellPropertiesPosition > 0 Then
            MyFromText = CommonRoutines.OptimizeMdxCommand(Mid(MyMdxCommand, MyFromPosition + Len("FROM"), MyCellPropertiesPosition - MyFromPosition - Len("FROM")))
          Else
            MyFromText = CommonRoutines.OptimizeMdxCommand(Mid(MyMdxCommand, MyFromPosition + Len("FROM")))
          End If
          ' Line breaks become spaces before the first-character and last-character test, so a
          ' subselect spread over several lines is judged as one line.
          If Not String.IsNullOrEmpty(MyFromText) Then
            MyFromText = MyFromText.Trim()
            MyFromText = Replace(MyFromText, vbCrLf, " ", 1, -1, CompareMethod.Binary)
            MyFromText = Replace(MyFromText, vbCr, " ", 1, -1, CompareMethod.Binary)
            MyFromText = Replace(MyFromText, vbLf, " ", 1, -1, CompareMethod.Binary)
            MyFromText = MyFromText.Trim()
            If InStr(MyFromText, "(", CompareMethod.Binary) = 1 AndAlso InStrRev(MyFromText, ")", -1, CompareMethod.Binary) = Len(MyFromText) AndAlso CommonRoutines.FindMDXTokenPosition(MyFromText, "WHERE", 1, True, True) = 0 Then
              MySearchWhere = False
            End If
          End If
        End If

        ' Skipping this block is what keeps a WHERE inside the subselect from being taken by the
        ' InStrRev fallbacks.
        If MySearchWhere Then
          MyWherePosition = CommonRoutines.FindMDXTokenPosition(MyMdxCommand, "WHERE", 1, True, True)
          If MyWherePosition = 0 Then
            MyWherePosition = InStrRev(MyMdxCommand, "WHERE" & vbCrLf, -1, CompareMethod.Text)
          End If
          If MyWherePosition = 0 Then
            MyWherePosition = InStrRev(MyMdxCommand, "WHERE", -1, CompareMethod.Text)
          End If
        End If

        ' Looked up again because the lookup above only runs when FROM exists; the WITH, WHERE and
        ' FROM slices below depend on this value.
        MyCellPropertiesPosition = CommonRoutines.FindMDXTokenPosition(MyMdxCommand, "CELL PROPERTIES", 1, True, True)

        If UCase(Left(MyMdxCommand, Len("WITH"))) = UCase("WITH") Then
          MyWithClause = Trim(Mid(MyMdxCommand, Len("WITH") + 1, MySelectPosition - Len("WITH") - 1))
        Else
          MyWithClause = String.Empty
        End If
        MyWithClause = CommonRoutines.AppendLeadingSpaces(MyWithClause)

        If MyCellPropertiesPosition > 0 Then
          MyCellPropertiesClause = Trim(Mid(MyMdxCommand, MyCellPropertiesPosition + Len("CELL PROPERTIES") + 1))
        Else
          MyCellPropertiesClause = String.Empty
        End If
        MyCellPropertiesClause = CommonRoutines.AppendLeadingSpaces(MyCellPropertiesClause)

        If MyWherePosition > 0 Then
          If MyCellPropertiesPosition > MyWherePosition Then
            MyWhereClause = Trim(Mid(MyMdxCommand, MyWherePosition + Len("WHERE"), MyCellPropertiesPosition - MyWherePosition - Len("WHERE")))
          Else
            MyWhereClause = Trim(Mid(MyMdxCommand, MyWherePosition + Len("WHERE") + 1))
          End If
        Else
          MyWhereClause = String.Empty
        End If
        MyWhereClause = CommonRoutines.AppendLeadingSpaces(MyWhereClause)

        ' The FROM clause ends at WHERE, then CELL PROPERTIES, then the end of the text, in that
        ' order of preference.
        If MyWherePosition > 0 Then
          MyFromClause = Trim(Mid(MyMdxCommand, MyFromPosition + Len("FROM"), MyWherePosition - MyFromPosition - Len("FROM")))
        ElseIf MyCellPropertiesPosition > 0 Then
          If MyFromPosition > 0 Then
            MyFromClause = Trim(Mid(MyMdxCommand, MyFromPosition + Len("FROM"), MyCellPropertiesPosition - MyFromPosition - Len("FROM")))
          End If
        Else
          If MyFromPosition > 0 Then
            MyFromClause = CommonRoutines.OptimizeMdxCommand(Mid(MyMdxCommand, MyFromPosition + Len("FROM")))
          End If
        End If
        MyFromClause = CommonRoutines.AppendLeadingSpaces(MyFromClause)

        If MyFromPosition > 0 Then
          MySelectClause = Trim(Mid(MyMdxCommand, MySelectPosition + Len("SELECT"), MyFromPosition - MySelectPosition - Len("SELECT")))
        Else
          MySelectClause = Trim(Mid(MyMdxCommand, MySelectPosition + Len("SELECT")))
        End If
        MySelectClause = CommonRoutines.AppendLeadingSpaces(MySelectClause)

        If Not String.IsNullOrEmpty(MyWithClause) Then
          MyWithClause = ParseMDXWithCommand(MyWithClause)
        End If

        MyWithClause = Trim(MyWithClause)
        MySelectClause = Trim(MySelectClause)
        MyFromClause = Trim(MyFromClause)
        MyWhereClause = Trim(MyWhereClause)
        MyCellPropertiesClause = Trim(MyCellPropertiesClause)

        MyPivotData.WithClause = MyWithClause
        MyPivotData.SelectClause = MySelectClause
        MyPivotData.FromClause = MyFromClause
        MyPivotData.WhereClause = MyWhereClause
        MyPivotData.CellPropertiesClause = MyCellPropertiesClause

        MyAxisCount = 0
        MyStartPosition = 0
        MyPosition = InStr(MyStartPosition + 1, MySelectClause, "ON AXIS(", CompareMethod.Text)

        ' Each pass cuts one "... ON AXIS(n)" piece and moves the start past its closing
        ' parenthesis. The loop ends when InStr finds no further "ON AXIS(".
        Do While MyPosition > 0
          MyCommaPosition = 0
          MyEndPosition = InStr(MyPosition + Len("ON AXIS("), MySelectClause, ")", CompareMethod.Text)
          ReDim Preserve MyAxisStrings(MyAxisCount)
          If MyAxisCount > 1 Then
            MyCommaPosition = InStr(1, Trim(Mid(MySelectClause, MyStartPosition + 1, MyEndPosition - MyStartPosition)), ",", CompareMethod.Text)
            MyAxisStrings(MyAxisCount) = Trim(Mid(MySelectClause, MyStartPosition + MyCommaPosition + 1, MyEndPosition - MyStartPosition - MyCommaPosition))
            MyAxisStrings(MyAxisCount) = CommonRoutines.StripLeadingTokens(MyAxisStrings(MyAxisCount), vbCrLf)
            MyAxisStrings(MyAxisCount) = CommonRoutines.StripTrailingTokens(MyAxisStrings(MyAxisCount), vbCrLf)
          Else
            MyAxisStrings(MyAxisCount) = Trim(Mid(MySelectClause, MyStartPosition + 1, MyEndPosition - MyStartPosition))
            MyAxisStrings(MyAxisCount) = CommonRoutines.StripLeadingTokens(MyAxisStrings(MyAxisCount), vbCrLf)
            MyAxisStrings(MyAxisCount) = CommonRoutines.StripTrailingTokens(MyAxisStrings(MyAxisCount), vbCrLf)
          End If
          MyAxisStrings(MyAxisCount) = Trim(MyAxisStrings(MyAxisCount))
          MyStartPosition = MyEndPosition
          MyPosition = InStr(MyStartPosition + 1, MySelectClause, "ON AXIS(", CompareMethod.Text)
          MyAxisCount += 1
        Loop

        For MyIndex = 0 To MyAxisCount - 1
          If Left(MyAxisStrings(MyIndex), 1) = "," Then
            MyAxisStrings(MyIndex) = Trim(Mid(MyAxisStrings(MyIndex), 2))
          End If
          If Left(MyAxisStrings(MyIndex), 2) = vbCrLf Then
            MyAxisStrings(MyIndex) = Trim(Mid(MyAxisStrings(MyIndex), 3))
          End If
          If Left(MyAxisStrings(MyIndex), 1) = vbCr Then
            MyAxisStrings(MyIndex) = Trim(Mid(MyAxisStrings(MyIndex), 2))
          End If
          If Left(MyAxisStrings(MyIndex), 1) = vbLf Then
            MyAxisStrings(MyIndex) = Trim(Mid(MyAxisStrings(MyIndex), 2))
          End If
        Next

        ReDim Preserve MyAxes(MyAxisCount - 1)

        ' The slot is decided by the digits before each piece's final ")". With pieces for axes 1
        ' and 0 in that order, MyAxes(0) still receives the axis-0 set.
        For MyIndex = 0 To MyAxisCount - 1
          For MyPosition = 0 To MyAxisCount - 1
            If MyPosition < 10 Then
              If CInt(Mid(MyAxisStrings(MyPosition), Len(MyAxisStrings(MyPosition)) - 1, 1)) = MyIndex Then
                MyAxes(MyIndex) = Left(MyAxisStrings(MyPosition), InStr(1, MyAxisStrings(MyPosition), "ON AXIS(", CompareMethod.Text) - 1)
                Exit For
              End If
            ElseIf MyPosition > 10 And MyPosition < 100 Then
              If CInt(Mid(MyAxisStrings(MyPosition), Len(MyAxisStrings(MyPosition)) - 2, 2)) = MyIndex Then
                MyAxes(MyIndex) = Left(MyAxisStrings(MyPosition), InStr(1, MyAxisStrings(MyPosition), "ON AXIS(", CompareMethod.Text) - 1)
                Exit For
              End If
            Else
              If CInt(Mid(MyAxisStrings(MyPosition), Len(MyAxisStrings(MyPosition)) - 3, 3)) = MyIndex Then
                MyAxes(MyIndex) = Left(MyAxisStrings(MyPosition), InStr(1, MyAxisStrings(MyPosition), "ON AXIS(", CompareMethod.Text) - 1)
                Exit For
              End If
            End If
          Next
        Next

        ' The stored SelectClause ends up holding only the axis sets in axis order; PivotAxes gets
        ' the same sets appended.
        MySelectClause = String.Empty
        For MyIndex = 0 To MyAxisCount - 1
          MyPivotData.PivotAxes.Add(CommonRoutines.OptimizeMdxCommand(MyAxes(MyIndex)))
          If MyIndex < MyAxisCount - 1 Then
            MySelectClause = MySelectClause & CommonRoutines.OptimizeMdxCommand(MyAxes(MyIndex)) & "," & vbCrLf
          Else
            MySelectClause = MySelectClause & CommonRoutines.OptimizeMdxCommand(MyAxes(MyIndex))
          End If
        Next

        MyPivotData.SelectClause = MySelectClause

      Catch ex As Exception

      End Try

    End Sub

#End Region

#Region "Parse MDX With Command"

    ''' <summary>
    ''' Reformats the body of a WITH clause so that each definition begins at SET, MEMBER, CACHE or
    ''' CELL CALCULATION and ends with a line break. The input is normalised by OptimizeMdxCommand,
    ''' tabs become three spaces, and it is normalised again before the split.
    ''' </summary>
    Public Shared Function ParseMDXWithCommand(ByVal WithCommandClause As String) As String

      Dim MyIndex As Integer
      Dim MyParts As String()
      Dim MyTokens As String()
      Dim MyResult As String = String.Empty

      Try

        MyResult = WithCommandClause
        MyResult = CommonRoutines.OptimizeMdxCommand(MyResult)
        MyResult = Trim(Replace(MyResult, vbTab, "   ", 1, -1, CompareMethod.Binary))
        MyResult = CommonRoutines.OptimizeMdxCommand(MyResult)

        ' These are the four keywords handed to SplitStringByTokens, in this order.
        MyTokens = New String(3) {}
        MyTokens(0) = "SET"
        MyTokens(1) = "MEMBER"
        MyTokens(2) = "CACHE"
        MyTokens(3) = "CELL CALCULATION"

        MyParts = CommonRoutines.SplitStringByTokens(MyResult, MyTokens)

        ' If the split returns Nothing or an empty array, MyResult keeps the normalised input, and
        ' only the final pipe-to-CRLF replace still applies.
        If MyParts IsNot Nothing Then
          If MyParts.Length > 0 Then
            MyResult = ""
            For MyIndex = MyParts.GetLowerBound(0) To MyParts.GetUpperBound(0)
              ' Pipes are removed from every part first, so the only pipes left are the markers
              ' appended below, and the final replace turns just those into line breaks. Empty
              ' parts are dropped. For parts "MEMBER [M] AS 1" and "SET [S] AS {}", left as they
              ' are by OptimizeMdxCommand, the text becomes " MEMBER [M] AS 1| SET [S] AS {}|" and
              ' then " MEMBER [M] AS 1" CRLF " SET [S] AS {}" CRLF.
              MyParts(MyIndex) = Replace(MyParts(MyIndex), "|", "", 1, -1, CompareMethod.Binary)
              MyParts(MyIndex) = CommonRoutines.OptimizeMdxCommand(MyParts(MyIndex))
              If MyParts(MyIndex).Length > 0 Then
                MyResult = MyResult & " " & MyParts(MyIndex) & "|"
              End If
            Next
          End If
        End If

        MyResult = Replace(MyResult, "|", vbCrLf, 1, -1, CompareMethod.Binary)
        Return MyResult

      Catch ex As Exception

      End Try

      ' Reached only after an exception. It returns MyResult as built so far, which starts out as
      ' the unmodified WithCommandClause.
      Return MyResult

    End Function

#End Region


  End Class

End Namespace
