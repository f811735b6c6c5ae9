' Splits the WITH part of an MDX query into PivotWithMember entries (measures, members, named
' sets, CACHE and CELL CALCULATION definitions) and stores them in a PivotWithMembers collection
' that the caller passes by reference. ExtractWithMembers picks a parser by the cube's server
' type: one for MSOLAPServer_2000 and one for any other value above zero. A value of zero or below
' leaves the collection as it was, not even created or cleared. Both parsers normalize the text
' with TrimCrLf and RemoveTabs, then hand it with four keywords to SplitStringByTokens. Each
' returned piece is classified by the keyword it starts with, and its name is taken from bracketed
' identifiers or from the text before AS, located with FindMDXTokenPosition.
#Region "NameSpaces"
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

#End Region


Namespace Common.Constants
    Partial Public Class CommonRoutines

#Region "With"

        ''' <summary>
        ''' Extracts members from "with"
        ''' </summary>
        ''' <param name="MyCube"></param>
        ''' <param name="MyWithMembers"></param>
        ''' <param name="MyWithMdx"></param>
        ''' <remarks></remarks>
        ' Removes line breaks (and surrounding blanks) from both ends of an MDX piece.
        Private Shared Function TrimCrLf(ByVal MyText As String) As String
            ' Trim with a character list strips any run of spaces, CRs and LFs from both ends
            ' only, and leaves tabs and inner line breaks in place; ExtractWithMembers applies it
            ' before and after tab handling and again to every piece.
            Return MyText.Trim(" "c, ControlChars.Cr, ControlChars.Lf)
        End Function

        ' Removes the tab characters left in an MDX piece.
        Private Shared Function RemoveTabs(ByVal MyText As String) As String
            ' Tabs are dropped with nothing put in their place; inner spaces and line breaks are
            ' left as they are.
            Return MyText.Replace(ControlChars.Tab, String.Empty)
        End Function

        ''' <summary>
        ''' MyWithMembers is ByRef, so a Nothing argument comes back as a new collection, and a
        ''' supplied one is cleared and refilled, so no earlier entry survives a call. MyCube is
        ''' only read for its server type, so it must not be Nothing.
        ''' </summary>
        Public Shared Sub ExtractWithMembers(ByRef MyCube As Cube, ByRef MyWithMembers As PivotWithMembers, ByVal MyWithMdx As String)

            ' The MSOLAPServer_2000 test comes first, so the second branch serves every other
            ' server type value above zero.
            Dim MyServerType As OlapServerType = MyCube.Server.ServerType

            If MyServerType = OlapServerType.MSOLAPServer_2000 Then

                Dim MyWith As String = ""
                Dim MyCaption As String = ""
                Dim MyWithMember As PivotWithMember = Nothing

                ' The collection is created or cleared before the empty-input check, so empty WITH
                ' text still leaves the caller with an empty collection.
                If MyWithMembers Is Nothing Then
                    MyWithMembers = New PivotWithMembers
                Else
                    MyWithMembers.Clear()
                End If

                ' In Visual Basic a Nothing string compares equal to "", so a null WITH text also
                ' returns here with the collection empty.
                If MyWithMdx = "" Then Return

                ' Any exception ends the whole parse and is passed on to the caller. Entries added
                ' before it stay in the collection.
                Try

                    MyWith = MyWithMdx
                    MyWith = TrimCrLf(MyWith)
                    ' Tabs become three spaces before RemoveTabs runs, so later positions count
                    ' each former tab as three characters; the second TrimCrLf removes blanks this
                    ' may have left at the ends.
                    MyWith = RemoveTabs(Replace(MyWith, vbTab, "   "))
                    MyWith = TrimCrLf(MyWith)

                    ' The four keywords passed to the splitter; each piece is later recognised by
                    ' which of them it begins with, compared case-insensitively.
                    Dim MyArr(3) As String
                    MyArr(0) = "SET"
                    MyArr(1) = "MEMBER"
                    MyArr(2) = "CACHE"
                    MyArr(3) = "CELL CALCULATION"

                    ' A Nothing or zero-length result adds no entries.
                    Dim MyChars() As String = SplitStringByTokens(MyWith, MyArr)

                    If MyChars IsNot Nothing AndAlso MyChars.Length > 0 Then

                        For k As Integer = MyChars.GetLowerBound(0) To MyChars.GetUpperBound(0)

                            ' Pipe characters are stripped and the piece is trimmed again, so the
                            ' starts-with tests below can expect the keyword at position 1.
                            MyChars(k) = Replace(MyChars(k), "|", "")
                            MyChars(k) = TrimCrLf(MyChars(k))
                            Dim MyFound As Boolean = False

                            If Len(MyChars(k)) > 0 Then

                                ' InStr with CompareMethod.Text returning 1 means the piece starts
                                ' with MEMBER in any letter case. Tests run in the order MEMBER,
                                ' SET, CACHE, CELL CALCULATION, and a piece starting with none of
                                ' them is dropped.
                                If InStr(MyChars(k), "MEMBER", CompareMethod.Text) = 1 Then 'Member

                                    MyCaption = String.Empty

                                    ' In this parser a MEMBER piece without a single quote adds
                                    ' nothing.
                                    If InStr(MyChars(k), "'", CompareMethod.Text) > 0 Then

                                        ' Substring(1, p), with p the 1-based position of the
                                        ' first quote, runs from the second character to one past
                                        ' that quote: for "MEMBER [Measures].[Margin] AS 'x'" the
                                        ' quote is at 31 and the caption is "EMBER
                                        ' [Measures].[Margin] AS 'x". If the first quote is the
                                        ' piece's last character, the length runs past the end and
                                        ' Substring throws.
                                        MyCaption = MyChars(k).Substring(1, InStr(MyChars(k), "'", CompareMethod.Text))

                                        If MyCaption <> "" Then

                                            Dim MyMemberName As String = String.Empty
                                            ' Starting one before the first [ and running two past
                                            ' the last ] takes one extra leading character, which
                                            ' Trim removes. With the caption above, Mid(caption,
                                            ' 6, 20) gives " [Measures].[Margin]", so the name is
                                            ' "[Measures].[Margin]". A caption without [ takes the
                                            ' name as the text between MEMBER and AS.
                                            If InStr(MyCaption, "[") > 0 Then
                                                MyMemberName = Mid(MyCaption, InStr(MyCaption, "[") - 1, InStrRev(MyCaption, "]") + 2 - InStr(MyCaption, "["))
                                            Else
                                                MyMemberName = MyChars(k).Substring(Len("MEMBER"), FindMDXTokenPosition(MyChars(k), "AS", 0, True, False) - (Len("MEMBER") + 1))
                                            End If

                                            ' Contains is case-sensitive, so only the exact text
                                            ' "[Measures]" inside the caption makes the entry a
                                            ' Measure; any other caption gives a Member.
                                            If MyCaption.Contains("[Measures]") Then

                                                MyWithMember = New PivotWithMember
                                                MyWithMember.Type = PivotWithMemberType.Measure
                                                MyWithMember.Name = Trim(MyMemberName)
                                                ' The expression starts as the whole piece, keyword
                                                ' and name included.
                                                MyWithMember.Expression = Trim(MyChars(k))

                                                ' Reversing the trimmed piece lets InStr find the
                                                ' last quote counted from the end, r; any r other
                                                ' than 1 means text follows it. Mid then keeps Len -
                                                ' r + 1 characters, ending at that quote: a
                                                ' 40-character piece whose last quote is 6th from
                                                ' the end keeps 35, and the trailing text is
                                                ' dropped.
                                                If InStr(StrReverse(Trim(MyChars(k))), "'", CompareMethod.Text) <> 1 Then
                                                    MyWithMember.Expression = Mid(MyChars(k), 1, Len(MyChars(k)) - InStr(StrReverse(Trim(MyChars(k))), "'", CompareMethod.Text) + 1)
                                                End If

                                                MyWithMembers.Add(MyWithMember, True)

                                            Else

                                                MyWithMember = New PivotWithMember
                                                MyWithMember.Type = PivotWithMemberType.Member
                                                MyWithMember.Name = Trim(MyMemberName)
                                                MyWithMember.Expression = Trim(MyChars(k))

                                                If InStr(StrReverse(Trim(MyChars(k))), "'", CompareMethod.Text) <> 1 Then
                                                    MyWithMember.Expression = Mid(MyChars(k), 1, Len(MyChars(k)) - InStr(StrReverse(Trim(MyChars(k))), "'", CompareMethod.Text) + 1)
                                                End If

                                                MyWithMembers.Add(MyWithMember, True)

                                            End If

                                        End If

                                    End If

                                ElseIf InStr(MyChars(k), "SET", CompareMethod.Text) = 1 Then 'Set

                                    MyCaption = String.Empty

                                    If InStr(MyChars(k), "'", CompareMethod.Text) > 0 Then

                                        ' Same caption rule as for MEMBER; when it holds a [, the
                                        ' set name runs from the character before the first [
                                        ' through the last ], then is trimmed.
                                        MyCaption = MyChars(k).Substring(1, InStr(MyChars(k), "'", CompareMethod.Text))

                                        If MyCaption <> "" Then

                                            Dim MySetName As String = String.Empty
                                            If InStr(MyCaption, "[") > 0 Then
                                                MySetName = Mid(MyCaption, InStr(MyCaption, "[") - 1, InStrRev(MyCaption, "]") + 2 - InStr(MyCaption, "["))
                                            Else
                                                ' Without a bracket, the name is the text after SET
                                                ' up to just before AS, with the same offset
                                                ' arithmetic as the MEMBER fallback.
                                                MySetName = MyChars(k).Substring(Len("SET"), FindMDXTokenPosition(MyChars(k), "AS", 0, True, False) - (Len("SET") + 1))
                                            End If

                                            MyWithMember = New PivotWithMember
                                            MyWithMember.Type = PivotWithMemberType.Set
                                            MyWithMember.Name = Trim(MySetName)
                                            MyWithMember.Expression = Trim(MyChars(k))

                                            ' Same last-quote trimming as for MEMBER pieces.
                                            If InStr(StrReverse(Trim(MyChars(k))), "'", CompareMethod.Text) <> 1 Then
                                                MyWithMember.Expression = Mid(MyChars(k), 1, Len(MyChars(k)) - InStr(StrReverse(Trim(MyChars(k))), "'", CompareMethod.Text) + 1)
                                            End If

                                            MyWithMembers.Add(MyWithMember, True)

                                        End If

                                    End If

                                ElseIf InStr(MyChars(k), "CACHE", CompareMethod.Text) = 1 Then 'Cache

                                    MyWithMember = New PivotWithMember
                                    MyWithMember.Type = PivotWithMemberType.Cache
                                    ' CACHE and CELL CALCULATION pieces need no quote and carry no
                                    ' name of their own, so each takes the string
                                    ' GuidHelper.GetGUID returns as its name and keeps the whole
                                    ' piece, without quote trimming, as its expression.
                                    MyWithMember.Name = Cydalio.Common.Strings.GuidHelper.GetGUID(False, True)
                                    MyWithMember.Expression = MyChars(k)
                                    MyWithMembers.Add(MyWithMember, True)

                                ElseIf InStr(MyChars(k), "CELL CALCULATION", CompareMethod.Text) = 1 Then 'Cell Calculation

                                    MyWithMember = New PivotWithMember
                                    MyWithMember.Type = PivotWithMemberType.CellCalculation
                                    ' This test only runs when the piece did not start with
                                    ' MEMBER, SET or CACHE.
                                    MyWithMember.Name = Cydalio.Common.Strings.GuidHelper.GetGUID(False, True)
                                    MyWithMember.Expression = MyChars(k)
                                    MyWithMembers.Add(MyWithMember, True)

                                End If

                            End If

                        Next

                    End If

                Catch ex As Exception
                    ' Throw with no argument rethrows the caught exception with its stack trace
                    ' unchanged.
                    Throw
                End Try

            ElseIf MyServerType > 0 Then

                ' Parser for every server type above zero other than MSOLAPServer_2000. It locates
                ' AS first and tries several name rules in turn instead of relying on the first
                ' quote alone.
                Dim MyWith As String = ""
                Dim MyCaption As String = ""
                Dim MyWithMember As PivotWithMember = Nothing
                Dim MyAsPosition As Integer

                If MyWithMembers Is Nothing Then
                    MyWithMembers = New PivotWithMembers
                Else
                    MyWithMembers.Clear()
                End If

                ' IsNullOrEmpty returns on both Nothing and "", after the collection has been
                ' created or cleared.
                If String.IsNullOrEmpty(MyWithMdx) Then Return

                Try

                    MyWith = MyWithMdx
                    MyWith = TrimCrLf(MyWith)
                    MyWith = RemoveTabs(Replace(MyWith, vbTab, "   "))
                    MyWith = TrimCrLf(MyWith)

                    Dim MyArr(3) As String
                    MyArr(0) = "SET"
                    MyArr(1) = "MEMBER"
                    MyArr(2) = "CACHE"
                    MyArr(3) = "CELL CALCULATION"

                    Dim MyChars() As String = SplitStringByTokens(MyWith, MyArr)

                    ' A Nothing result or an empty array adds nothing; the nested checks behave
                    ' like the single combined check in the 2000 parser.
                    If MyChars IsNot Nothing Then

                        If MyChars.Length > 0 Then

                            For k As Integer = MyChars.GetLowerBound(0) To MyChars.GetUpperBound(0)

                                MyChars(k) = Replace(MyChars(k), "|", "")
                                MyChars(k) = TrimCrLf(MyChars(k))
                                Dim MyFound As Boolean = False

                                If Len(MyChars(k)) > 0 Then

                                    If InStr(MyChars(k), "MEMBER", CompareMethod.Text) = 1 Then 'Member

                                        MyCaption = String.Empty
                                        ' Select Case True runs only the first case whose
                                        ' condition holds, so the order AS position, then CASE,
                                        ' then quote is a priority order. A MEMBER piece matching
                                        ' none of the three adds nothing.
                                        MyAsPosition = FindMDXTokenPosition(MyChars(k), "AS", 0, True, False)

                                        Select Case True

                                            ' When AS lies past position 8, the name is taken
                                            ' straight from the text between MEMBER and AS,
                                            ' bracketed or not, and the expression is the whole
                                            ' trimmed piece with no quote or END trimming.
                                            Case MyAsPosition > 8

                                                ' This caption is only the text in front of AS, so
                                                ' the Measures test below looks at the name part and
                                                ' not the expression.
                                                MyCaption = MyChars(k).Substring(0, MyAsPosition - 1)

                                                If Not String.IsNullOrEmpty(MyCaption) Then

                                                    Dim MyMemberName As String = String.Empty
                                                    ' The offset skips the six letters of MEMBER and
                                                    ' stops just before AS; Trim then removes the
                                                    ' surrounding blanks.
                                                    MyMemberName = MyChars(k).Substring(Len("MEMBER"), MyAsPosition - (Len("MEMBER") + 1))

                                                    If MyCaption.Contains("[Measures]") Then

                                                        MyWithMember = New PivotWithMember
                                                        MyWithMember.Type = PivotWithMemberType.Measure
                                                        MyWithMember.Name = Trim(MyMemberName)
                                                        MyWithMember.Expression = Trim(MyChars(k))
                                                        MyWithMembers.Add(MyWithMember, True)

                                                    Else

                                                        MyWithMember = New PivotWithMember
                                                        MyWithMember.Type = PivotWithMemberType.Member
                                                        MyWithMember.Name = Trim(MyMemberName)
                                                        MyWithMember.Expression = Trim(MyChars(k))
                                                        MyWithMembers.Add(MyWithMember, True)

                                                    End If

                                                End If

                                            ' Reached only when AS was not found past position 8.
                                            ' The test is case-insensitive and matches CASE
                                            ' anywhere, even inside a longer word.
                                            Case InStr(UCase(MyChars(k)), "CASE", CompareMethod.Text) > 0

                                                Dim MyUpperToken As String = UCase(MyChars(k))
                                                ' The caption, and so Name and Caption, keep the
                                                ' original case; only the CASE position comes from
                                                ' the upper-cased text. The CASE test is a plain
                                                ' substring match anywhere in the piece.
                                                MyCaption = MyChars(k).Substring(1, InStr(MyUpperToken, "CASE", CompareMethod.Text))

                                                If MyCaption <> "" Then

                                                    Dim MyCaseName As String = String.Empty
                                                    ' The name comes only from the bracketed part. Mid
                                                    ' needs a start of at least 1, so a caption without
                                                    ' [ makes it throw, and that ends the whole parse.
                                                    MyCaseName = Mid(MyCaption, InStr(MyCaption, "[") - 1, InStrRev(MyCaption, "]") + 2 - InStr(MyCaption, "["))

                                                    If MyCaption.Contains("[Measures]") Then

                                                        MyWithMember = New PivotWithMember
                                                        MyWithMember.Type = PivotWithMemberType.Measure
                                                        MyWithMember.Name = Trim(MyCaseName)
                                                        MyWithMember.Expression = Trim(MyChars(k))

                                                        ' StrReverse("END") is "DNE", so InStr on the
                                                        ' reversed upper-cased piece finds the last END,
                                                        ' counted from the end. If text follows it, Mid
                                                        ' keeps Len - r + 1 characters, ending at its D: a
                                                        ' 60-character piece whose last END has its D 12th
                                                        ' from the end keeps 49. If END is absent, r is 0
                                                        ' and Mid keeps the whole piece.
                                                        If InStr(StrReverse(Trim(MyUpperToken)), StrReverse("END"), CompareMethod.Text) <> 1 Then
                                                            MyWithMember.Expression = Mid(MyChars(k), 1, Len(MyChars(k)) - InStr(StrReverse(Trim(MyUpperToken)), StrReverse("END"), CompareMethod.Text) + 1)
                                                        ElseIf InStr(StrReverse(Trim(MyUpperToken)), StrReverse("END"), CompareMethod.Text) = 1 Then
                                                            ' A piece that ends in END is kept whole.
                                                            MyWithMember.Expression = Mid(MyChars(k), 1, Len(MyChars(k)))
                                                        ElseIf InStr(StrReverse(Trim(MyChars(k))), "'", CompareMethod.Text) <> 1 Then
                                                            MyWithMember.Expression = Mid(MyChars(k), 1, Len(MyChars(k)) - InStr(StrReverse(Trim(MyChars(k))), "'", CompareMethod.Text) + 1)
                                                        End If

                                                        MyWithMembers.Add(MyWithMember, True)

                                                    Else

                                                        MyWithMember = New PivotWithMember
                                                        MyWithMember.Type = PivotWithMemberType.Member
                                                        MyWithMember.Name = Trim(MyCaseName)
                                                        MyWithMember.Expression = Trim(MyChars(k))

                                                        ' Same END trimming as in the Measure branch; only
                                                        ' the entry type differs.
                                                        If InStr(StrReverse(Trim(MyUpperToken)), StrReverse("END"), CompareMethod.Text) <> 1 Then
                                                            MyWithMember.Expression = Mid(MyChars(k), 1, Len(MyChars(k)) - InStr(StrReverse(Trim(MyUpperToken)), StrReverse("END"), CompareMethod.Text) + 1)
                                                        ElseIf InStr(StrReverse(Trim(MyUpperToken)), StrReverse("END"), CompareMethod.Text) = 1 Then
                                                            MyWithMember.Expression = Mid(MyChars(k), 1, Len(MyChars(k)))
                                                        ElseIf InStr(StrReverse(Trim(MyChars(k))), "'", CompareMethod.Text) <> 1 Then
                                                            MyWithMember.Expression = Mid(MyChars(k), 1, Len(MyChars(k)) - InStr(StrReverse(Trim(MyChars(k))), "'", CompareMethod.Text) + 1)
                                                        End If

                                                        MyWithMembers.Add(MyWithMember, True)

                                                    End If

                                                End If

                                            ' Fallback when neither AS past position 8 nor CASE
                                            ' applies: the caption and last-quote trimming match
                                            ' the 2000 parser, but the name is always taken from
                                            ' the bracketed part, with no text-before-AS
                                            ' alternative.
                                            Case InStr(MyChars(k), "'", CompareMethod.Text) > 0

                                                MyCaption = MyChars(k).Substring(1, InStr(MyChars(k), "'", CompareMethod.Text))

                                                If MyCaption <> "" Then

                                                    Dim MyQuotedName As String = String.Empty
                                                    MyQuotedName = Mid(MyCaption, InStr(MyCaption, "[") - 1, InStrRev(MyCaption, "]") + 2 - InStr(MyCaption, "["))

                                                    If MyCaption.Contains("[Measures]") Then

                                                        MyWithMember = New PivotWithMember
                                                        MyWithMember.Type = PivotWithMemberType.Measure
                                                        MyWithMember.Name = Trim(MyQuotedName)
                                                        MyWithMember.Expression = Trim(MyChars(k))

                                                        If InStr(StrReverse(Trim(MyChars(k))), "'", CompareMethod.Text) <> 1 Then
                                                            MyWithMember.Expression = Mid(MyChars(k), 1, Len(MyChars(k)) - InStr(StrReverse(Trim(MyChars(k))), "'", CompareMethod.Text) + 1)
                                                        End If

                                                        MyWithMembers.Add(MyWithMember, True)

                                                    Else

                                                        MyWithMember = New PivotWithMember
                                                        MyWithMember.Type = PivotWithMemberType.Member
                                                        MyWithMember.Name = Trim(MyQuotedName)
                                                        MyWithMember.Expression = Trim(MyChars(k))

                                                        If InStr(StrReverse(Trim(MyChars(k))), "'", CompareMethod.Text) <> 1 Then
                                                            MyWithMember.Expression = Mid(MyChars(k), 1, Len(MyChars(k)) - InStr(StrReverse(Trim(MyChars(k))), "'", CompareMethod.Text) + 1)
                                                        End If

                                                        MyWithMembers.Add(MyWithMember, True)

                                                    End If

                                                End If

                                        End Select

                                    ElseIf InStr(MyChars(k), "SET", CompareMethod.Text) = 1 Then 'Set

                                        MyCaption = String.Empty
                                        ' An AS position of zero or less is treated as no AS. The
                                        ' cases are tried in order, a [ before AS (or with no AS),
                                        ' then an unbracketed name before AS, then the quote rule,
                                        ' and a SET piece matching none adds nothing.
                                        Dim MySetAsPosition As Integer = FindMDXTokenPosition(MyChars(k), "AS", 0, True, False)

                                        Select Case True

                                            ' A [ that appears only after AS belongs to the
                                            ' expression, so such a piece moves on to the
                                            ' plain-name case.
                                            Case InStr(MyChars(k), "[", CompareMethod.Text) > 0 AndAlso (MySetAsPosition <= 0 OrElse InStr(MyChars(k), "[", CompareMethod.Text) < MySetAsPosition)

                                                ' The caption runs from the second character to one
                                                ' past the first ], so only the first bracketed
                                                ' segment becomes the name. For "SET [Top] AS ..."
                                                ' the ] is at 9, the caption is "ET [Top] ", and
                                                ' Mid(caption, 3, 6) gives " [Top]", trimmed to
                                                ' "[Top]". For [A].[B] only [A] is kept, and with no
                                                ' ] at all the caption is empty and nothing is
                                                ' added.
                                                MyCaption = MyChars(k).Substring(1, InStr(MyChars(k), "]", CompareMethod.Text))

                                                If MyCaption <> "" Then

                                                    Dim MySetName As String = ""
                                                    MySetName = Mid(MyCaption, InStr(MyCaption, "[") - 1, InStrRev(MyCaption, "]") + 2 - InStr(MyCaption, "["))

                                                    MyWithMember = New PivotWithMember
                                                    MyWithMember.Type = PivotWithMemberType.Set
                                                    MyWithMember.Name = Trim(MySetName)
                                                    ' In this case the expression is the whole trimmed
                                                    ' piece, with no quote trimming.
                                                    MyWithMember.Expression = Trim(MyChars(k))
                                                    MyWithMembers.Add(MyWithMember, True)

                                                End If

                                            ' Reached when there is no [ before AS; AS must lie
                                            ' beyond position 4, so some text stands between SET
                                            ' and AS.
                                            Case MySetAsPosition > Len("SET") + 1

                                                ' An unbracketed set name is the text between SET and AS.
                                                Dim MyPlainSetName As String = MyChars(k).Substring(Len("SET"), MySetAsPosition - (Len("SET") + 1))

                                                MyWithMember = New PivotWithMember
                                                MyWithMember.Type = PivotWithMemberType.Set
                                                MyWithMember.Name = Trim(MyPlainSetName)
                                                MyWithMember.Expression = Trim(MyChars(k))
                                                MyWithMembers.Add(MyWithMember, True)

                                            Case InStr(MyChars(k), "'", CompareMethod.Text) > 0

                                                ' Last resort for a SET piece: the caption,
                                                ' bracketed-name and last-quote rules match the 2000
                                                ' parser, without its text-before-AS alternative.
                                                MyCaption = MyChars(k).Substring(1, InStr(MyChars(k), "'", CompareMethod.Text))

                                                If MyCaption <> "" Then

                                                    Dim MyQuotedSetName As String = String.Empty
                                                    MyQuotedSetName = Mid(MyCaption, InStr(MyCaption, "[") - 1, InStrRev(MyCaption, "]") + 2 - InStr(MyCaption, "["))

                                                    MyWithMember = New PivotWithMember
                                                    MyWithMember.Type = PivotWithMemberType.Set
                                                    MyWithMember.Name = Trim(MyQuotedSetName)
                                                    MyWithMember.Expression = Trim(MyChars(k))

                                                    If InStr(StrReverse(Trim(MyChars(k))), "'", CompareMethod.Text) <> 1 Then
                                                        MyWithMember.Expression = Mid(MyChars(k), 1, Len(MyChars(k)) - InStr(StrReverse(Trim(MyChars(k))), "'", CompareMethod.Text) + 1)
                                                    End If

                                                    MyWithMembers.Add(MyWithMember, True)

                                                End If

                                        End Select

                                    ElseIf InStr(MyChars(k), "CACHE", CompareMethod.Text) = 1 Then 'Cache

                                        MyWithMember = New PivotWithMember
                                        MyWithMember.Type = PivotWithMemberType.Cache
                                        ' The CACHE and CELL CALCULATION branches work exactly as
                                        ' in the 2000 parser, naming each entry with
                                        ' GuidHelper.GetGUID and storing the whole piece as its
                                        ' expression.
                                        MyWithMember.Name = Cydalio.Common.Strings.GuidHelper.GetGUID(False, True)
                                        MyWithMember.Expression = MyChars(k)
                                        MyWithMembers.Add(MyWithMember, True)

                                    ElseIf InStr(MyChars(k), "CELL CALCULATION", CompareMethod.Text) = 1 Then 'Cell Calculation

                                        MyWithMember = New PivotWithMember
                                        MyWithMember.Type = PivotWithMemberType.CellCalculation
                                        MyWithMember.Name = Cydalio.Common.Strings.GuidHelper.GetGUID(False, True)
                                        MyWithMember.Expression = MyChars(k)
                                        MyWithMembers.Add(MyWithMember, True)

                                    End If

                                End If

                            Next

                        End If

                    End If

                Catch ex As Exception
                    Throw
                End Try

            End If

        End Sub


#End Region

    End Class

End Namespace
