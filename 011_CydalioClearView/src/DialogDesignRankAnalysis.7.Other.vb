' Left out (README): the rows menu of a picked member or level rests on names of another design (Level.GetChildLevel/GetMdxMember, CVMember.Level, MemberOption.Select, Translate, the inner set functions of DialogDesignRankAnalysis.8); the plain versions are in DialogDesignRankAnalysis.Gaps.vb; moved line for line from DialogDesignRankAnalysis.7.vb.

Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data


Partial Public Class DialogDesignRankAnalysis

    ''' <summary>
    ''' The member's rows submenu is cleared first and left empty when the member has no level, no
    ''' children, or a level with no child level. Otherwise it gets Children, then a Descendants
    ''' submenu with one item per level below the member's level. For example, a member on Year in a
    ''' Year, Quarter, Month chain gives Quarter and Month items, each tagged CVMember Descendants
    ''' with its Level set. Any exception is swallowed, so the menu can stay partly built.
    ''' </summary>
    Private Sub PrepareExtendedMemberMenuExternal(ByRef MyMember As Member, ByRef MyMenu As System.Windows.Forms.ToolStripMenuItem)
        Dim MyMenuItem As System.Windows.Forms.ToolStripMenuItem
        Dim DecendantsMenu As System.Windows.Forms.ToolStripMenuItem
        Dim MyLevl As Level
        Dim MyCV As CVMember
        Dim MySkip As Boolean

        Try
            MyMenu.DropDownItems.Clear()

            MySkip = MyMember.Level Is Nothing
            If MySkip Then
                Exit Sub
            End If
            MySkip = MyMember.ChildCount <= 0
            If MySkip Then
                Exit Sub
            End If
            MySkip = MyMember.Level.GetChildLevel Is Nothing
            If MySkip Then
                Exit Sub
            End If

            MyMenuItem = New System.Windows.Forms.ToolStripMenuItem(Translate("Children"), Nothing, AddressOf OnMenuAddToRow)
            MyMenuItem.Tag = New CVMember(MyMember, MemberOption.Children)
            MyMenu.DropDownItems.Add(MyMenuItem)

            DecendantsMenu = Nothing
            MyLevl = MyMember.Level.GetChildLevel
            ' The loop walks down the level chain and stops when GetChildLevel returns Nothing.
            ' The Descendants submenu is created lazily by the first level found.
            While MyLevl IsNot Nothing
                If DecendantsMenu Is Nothing Then
                    DecendantsMenu = New System.Windows.Forms.ToolStripMenuItem("Descendants")
                End If

                ' The item text is the level's GetMdxMember value, and the icon index is the
                ' level's LevelType converted to Integer.
                MyMenuItem = New System.Windows.Forms.ToolStripMenuItem(MyLevl.GetMdxMember, Caller.ImageList16.Images(CInt(MyLevl.LevelType)), AddressOf OnMenuAddToRow)
                MyCV = New CVMember(MyMember, MemberOption.Descendants)
                MyCV.Level = MyLevl
                MyMenuItem.Tag = MyCV
                DecendantsMenu.DropDownItems.Add(MyMenuItem)

                If MyLevl.GetChildLevel IsNot Nothing Then
                    MyLevl = MyLevl.GetChildLevel
                Else
                    MyLevl = Nothing
                End If
            End While

            ' Separators, Inner Functions and Select are added only when at least one descendant
            ' level produced the Descendants submenu.
            If DecendantsMenu IsNot Nothing Then
                MyMenu.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator)
                MyMenu.DropDownItems.Add(DecendantsMenu)
                MyMenu.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator)

                ' The Inner Functions item has no click handler. It is tagged with the member
                ' itself and filled by PrepareInnerSetFunction.
                MyMenuItem = New System.Windows.Forms.ToolStripMenuItem("Inner Functions")
                MyMenuItem.Tag = MyMember
                PrepareInnerSetFunction(MyMenuItem)
                MyMenu.DropDownItems.Add(MyMenuItem)

                MyMenu.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator)

                MyMenuItem = New System.Windows.Forms.ToolStripMenuItem("Select...", Caller.ImageList16.Images(8), AddressOf OnMenuAddToRow)
                MyMenuItem.Tag = New CVMember(MyMember, MemberOption.Select)
                MyMenu.DropDownItems.Add(MyMenuItem)
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The level version has no guards. After clearing, it adds the level itself, an Inner
    ''' Functions submenu tagged with the level, and Select tagged with a ParserLevel wrapper.
    ''' Exceptions are swallowed here as well.
    ''' </summary>
    Private Sub PrepareExtendedMemberMenuExternal(ByRef MyLevel As Level, ByRef MyMenu As System.Windows.Forms.ToolStripMenuItem)
        Dim MyMenuItem As System.Windows.Forms.ToolStripMenuItem

        Try
            MyMenu.DropDownItems.Clear()

            MyMenuItem = New System.Windows.Forms.ToolStripMenuItem(MyLevel.GetMdxMember, Caller.ImageList16.Images(CInt(MyLevel.LevelType)), AddressOf OnMenuAddToRow)
            MyMenuItem.Tag = MyLevel
            MyMenu.DropDownItems.Add(MyMenuItem)

            MyMenu.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator)

            MyMenuItem = New System.Windows.Forms.ToolStripMenuItem("Inner Functions")
            MyMenuItem.Tag = MyLevel
            PrepareInnerSetFunction(MyMenuItem)
            MyMenu.DropDownItems.Add(MyMenuItem)

            MyMenu.DropDownItems.Add(New System.Windows.Forms.ToolStripSeparator)

            MyMenuItem = New System.Windows.Forms.ToolStripMenuItem("Select...", Caller.ImageList16.Images(8), AddressOf OnMenuAddToRow)
            MyMenuItem.Tag = New ParserLevel(MyLevel)
            MyMenu.DropDownItems.Add(MyMenuItem)

        Catch ex As Exception
        End Try

    End Sub

End Class
