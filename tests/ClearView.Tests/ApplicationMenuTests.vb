' Drives the main window's application menu and Home tab through the ribbon's own items and checks
' what each click leaves behind. NewWindow builds and shows a window, and Item finds a ribbon item
' by name at any depth of nesting. WhenShown arms a polling timer that answers the next visible
' dialog of a type, so it must be called before the click that opens that modal dialog, or the
' test would block in it. Tests that check what survives a restart close one window, open a
' second, and restore the changed settings in Finally so later tests start from the same state.
Imports System.Windows.Forms
Imports C1.Win.C1Ribbon
Imports Cydalio.ClearView
Imports Cydalio.Common.Constants
Imports Cydalio.Win.Controls
Imports Xunit

''' <summary>
''' The application menu's Options, Close All Documents and Exit and the Home tab's start page, clicked on the main window
''' as ModuleMain makes it once the licence check has passed; a second window stands for the next start. Dialogs are
''' answered through their own inputs and buttons once they show.
''' </summary>
Public Class ApplicationMenuTests

    Private Shared Function NewWindow() As PowerPanels
        ' Empty arguments and the professional licence value; the window is shown before any item
        ' is clicked.
        Dim MyWindow As PowerPanels = PowerPanels.CreateInstance(New String() {}, LicenseEnum.ClearView_Professional)
        MyWindow.Show()
        ' Lets pending load and layout messages run before the test looks for controls or clicks.
        Application.DoEvents()
        Return MyWindow
    End Function

    ''' <summary>An item of the window's ribbon or application menu by name, in its groups, tool bars and menus.</summary>
    Private Shared Function Item(Of T As RibbonItem)(ByVal MyWindow As PowerPanels, ByVal MyName As String) As T
        ' Single fails unless the window holds exactly one ribbon.
        Dim MyRibbon As C1Ribbon = SampleWindowTests.FindAll(Of C1Ribbon)(MyWindow).Single()
        Dim MyItems As New List(Of RibbonItem)(MyRibbon.ApplicationMenu.LeftPaneItems.Cast(Of RibbonItem)())
        MyItems.AddRange(MyRibbon.Tabs.Cast(Of RibbonTab)().SelectMany(Function(MyTab) MyTab.Groups.Cast(Of RibbonGroup)()).SelectMany(Function(g) g.Items.Cast(Of RibbonItem)()))
        ' A breadth-first walk over a list that grows while it is read, so an index loop is used
        ' where For Each would throw on the change; each container's or drop-down's items are
        ' appended at the end and examined in turn, reaching any depth, e.g. a menu in a group
        ' adds its buttons, which are visited after every top-level item.
        Dim MyIndex As Integer = 0
        While MyIndex < MyItems.Count
            If TypeOf MyItems(MyIndex) Is RibbonItemContainer Then MyItems.AddRange(CType(MyItems(MyIndex), RibbonItemContainer).Items.Cast(Of RibbonItem)())
            If TypeOf MyItems(MyIndex) Is RibbonDropDownBase Then MyItems.AddRange(CType(MyItems(MyIndex), RibbonDropDownBase).Items.Cast(Of RibbonItem)())
            MyIndex += 1
        End While
        ' First throws when no item of type T has the name; on duplicates the first in search
        ' order wins, so application menu items come before tab items.
        Return MyItems.OfType(Of T)().First(Function(i) i.Name = MyName)
    End Function

    ''' <summary>Answers the next dialog of the type once it shows: MyAnswer fills it, then its status bar button is clicked.</summary>
    Private Shared Sub WhenShown(Of T As Form)(ByVal MyButton As String, Optional ByVal MyAnswer As Action(Of T) = Nothing)
        ' A Forms timer ticks on the UI thread, and its ticks keep arriving while a modal dialog's
        ' own loop pumps messages; that is how the answer reaches a dialog whose ShowDialog is
        ' blocking the test.
        Dim MyTimer As New Timer With {.Interval = 100}
        ' Keeps a reference to the timer in the shared list beyond this method.
        SampleWindowTests.mvarAnswers.Add(MyTimer)
        AddHandler MyTimer.Tick, Sub()
                                     ' Only a visible form of type T counts, so a hidden instance
                                     ' left over is passed by.
                                     Dim MyDialog As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                                     If MyDialog Is Nothing Then Return
                                     ' Stopped before answering, so a later tick cannot answer the
                                     ' same or a following dialog a second time.
                                     MyTimer.Stop()
                                     If MyAnswer IsNot Nothing Then MyAnswer(MyDialog)
                                     SampleWindowTests.FindAll(Of C1StatusBar)(MyDialog).Single().RightPaneItems.Cast(Of RibbonItem)().Single(Function(b) b.Name = MyButton).PerformClick()
                                 End Sub
        MyTimer.Start()
    End Sub

    ''' <summary>
    ''' Flattens the items of every input panel in the dialog, then Single fails unless exactly one
    ''' component of type T has the name.
    ''' </summary>
    Private Shared Function Input(Of T As C1.Win.C1InputPanel.InputComponent)(ByVal MyDialog As Form, ByVal MyName As String) As T
        Return SampleWindowTests.FindAll(Of C1.Win.C1InputPanel.C1InputPanel)(MyDialog).SelectMany(Function(p) p.Items.Cast(Of C1.Win.C1InputPanel.InputComponent)()).OfType(Of T)().Single(Function(i) i.Name = MyName)
    End Function

    ''' <summary>Options' tab layout and Save as Excel, chosen in the dialog, then Exit confirmed.</summary>
    Private Shared Sub ChooseOptionsAndExit(ByVal MyWindow As PowerPanels, ByVal MyTabsAtBottom As Boolean)
        ' Tabs at the bottom go with Save as Excel ticked and tabs at the top with it cleared, so
        ' a call with False undoes a call with True.
        WhenShown(Of DialogOptions)("ButtonOK", Sub(d)
                                                    Input(Of C1.Win.C1InputPanel.InputRadioButton)(d, If(MyTabsAtBottom, "RBTabsAlignBottom", "RBTabsAlignTop")).Checked = True
                                                    Input(Of C1.Win.C1InputPanel.InputCheckBox)(d, "chkSaveAsExcel").Checked = MyTabsAtBottom
                                                End Sub)
        Item(Of RibbonButton)(MyWindow, "RBAppOptions").PerformClick()
        ' Armed before Exit so the close confirmation is accepted.
        WhenShown(Of FormClose)("ButtonOK")
        Item(Of RibbonButton)(MyWindow, "RBAppExit").PerformClick()
    End Sub

    <Fact>
    Public Sub TheChosenOptionsApplyAgainAtTheNextStart()
        Dim MyWindow As PowerPanels = NewWindow()
        ChooseOptionsAndExit(MyWindow, True)
        ' The confirmed Exit disposes the window, which stands for the end of the run.
        Assert.True(MyWindow.IsDisposed)

        Dim MyNextWindow As PowerPanels = NewWindow()
        Try
            Assert.Equal(TabAlignment.Bottom, MyNextWindow.MainTabAlignment)
            Assert.True(MyNextWindow.SaveAsExcel)
        Finally
            ' Puts both options back and exits the second window, so other tests do not start with
            ' the changed layout.
            ChooseOptionsAndExit(MyNextWindow, False)
        End Try
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindowAfterACancelledExit()
        Dim MyWindow As PowerPanels = NewWindow()
        ' Cancel first: the window must survive and must not be left disabled once the
        ' confirmation closes.
        WhenShown(Of FormClose)("ButtonCancel")
        Item(Of RibbonButton)(MyWindow, "RBAppExit").PerformClick()
        Assert.False(MyWindow.IsDisposed)
        Assert.True(MyWindow.Enabled)

        WhenShown(Of FormClose)("ButtonOK")
        Item(Of RibbonButton)(MyWindow, "RBAppExit").PerformClick()
        Assert.True(MyWindow.IsDisposed)
    End Sub

    <Fact>
    Public Sub CloseAllDocumentsLeavesAUsableWindowWithNoDocument()
        Dim MyWindow As PowerPanels = NewWindow()
        Try
            ' Two dashboards, so Close All Documents has more than one to close.
            Item(Of RibbonItem)(MyWindow, "RSBNewDashboard").PerformClick()
            Item(Of RibbonItem)(MyWindow, "RSBNewDashboard").PerformClick()
            Assert.NotNull(MyWindow.CurrentDocument)

            Item(Of RibbonButton)(MyWindow, "RBCloseAllDocuments").PerformClick()
            ' Lets work posted to the message loop by the close finish before the window is
            ' checked.
            Application.DoEvents()

            Assert.Null(MyWindow.CurrentDocument)
            ' Painting the whole window into a bitmap forces it to draw with no document; an
            ' exception while drawing fails the test.
            Using MyImage As New Drawing.Bitmap(MyWindow.Width, MyWindow.Height)
                MyWindow.DrawToBitmap(MyImage, New Drawing.Rectangle(Drawing.Point.Empty, MyWindow.Size))
            End Using
            ' A new dashboard after the close shows the window still accepts work.
            Item(Of RibbonItem)(MyWindow, "RSBNewDashboard").PerformClick()
            Assert.NotNull(MyWindow.CurrentDocument)
        Finally
            MyWindow.Hide()
            MyWindow.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub TheStartPageKeepsItsReportGroupsAndNodeSizeForTheNextStart()
        Dim MyWindow As PowerPanels = NewWindow()
        ' The start page as stored before the test, written back in Finally.
        Dim MyKept As String = MyWindow.SolutionClient.StartPageInnerXML
        Try
            Dim MyLevels As Integer = SampleWindowTests.FindAll(Of StartPageExplorer)(MyWindow).Single().StartPageLevels.Count
            Item(Of RibbonButton)(MyWindow, "RBStartPageAddReportGroup").PerformClick()
            Item(Of RibbonButton)(MyWindow, "RBStartPageNodeSizeLarge").PerformClick()
            ' Adding a report group adds exactly one level.
            Assert.Equal(MyLevels + 1, SampleWindowTests.FindAll(Of StartPageExplorer)(MyWindow).Single().StartPageLevels.Count)
            ' Disposing the first window stands for closing the program; the next window must read
            ' the kept layout back.
            MyWindow.Hide()
            MyWindow.Dispose()

            MyWindow = NewWindow()
            Dim MyPage As StartPageExplorer = SampleWindowTests.FindAll(Of StartPageExplorer)(MyWindow).Single()
            Assert.Equal(SPNodeSizeEnum.NodeSizeLarge, MyPage.SPNodeSize)
            Assert.Equal(MyLevels + 1, MyPage.StartPageLevels.Count)
            ' Levels are zero-based, so the added level sits at the old count, e.g. three levels
            ' before puts it at index 3.
            Assert.Equal(SPNodeTypeEnum.ReportGroup, MyPage.StartPageLevels(MyLevels).StartPageNodes(0).Type)
        Finally
            ' MyWindow is by now whichever window was opened last.
            MyWindow.SolutionClient.AddStartPage(MyKept)
            MyWindow.Hide()
            MyWindow.Dispose()
        End Try
    End Sub

    ''' <summary>File > Help > Serbian sets the language as the other languages do, through a Serbian culture the platform knows.</summary>
    <Fact>
    Public Sub HelpSerbianSetsTheSerbianLanguage()
        Dim MyWindow As PowerPanels = NewWindow()
        Dim MyLanguages As RibbonToggleGroup = Item(Of RibbonToggleGroup)(MyWindow, "menuHelp_LanguageButtonGroup")
        Try
            MyLanguages.Items.Cast(Of RibbonItem)().Single(Function(b) b.Text = "Serbian").PerformClick()
            Assert.Equal(LanguageEnum.Serbian, MyWindow.Languages)
            ' SelectedItem holds the enum's integer value, hence the conversion.
            Assert.Equal(CInt(LanguageEnum.Serbian), MyLanguages.SelectedItem)
        Finally
            ' English is clicked again so later tests run in the usual language.
            MyLanguages.Items.Cast(Of RibbonItem)().Single(Function(b) b.Text = "English").PerformClick()
            MyWindow.Hide()
            MyWindow.Dispose()
        End Try
    End Sub

    ''' <summary>The File menu closes after a click on a language of its Help menu, on a click outside it and on Escape.</summary>
    <Fact>
    Public Sub TheFileMenuClosesAfterALanguageAClickOutsideItAndEscape()
        Dim MyWindow As PowerPanels = NewWindow()
        Try
            ' Reads the non-public StripItem field of a ribbon item through reflection, giving the
            ' tool strip item behind it, so clicks travel through the strip as a user's would.
            Dim MyStripItem As Func(Of RibbonItem, ToolStripItem) = Function(i) CType(GetType(RibbonItem).GetField("StripItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(i), ToolStripItem)
            ' The application menu's strip item is a drop-down item; its DropDown's visibility
            ' tells whether the File menu is open.
            Dim MyFile As ToolStripDropDownItem = CType(MyStripItem(SampleWindowTests.FindAll(Of C1Ribbon)(MyWindow).Single().ApplicationMenu), ToolStripDropDownItem)
            SampleWindowTests.ClickOnStrip(MyFile)
            SampleWindowTests.ClickOnStrip(MyStripItem(Item(Of RibbonMenu)(MyWindow, "RMHelp")))
            ' Opening the Help submenu must leave the File menu open.
            Assert.True(MyFile.DropDown.Visible)
            SampleWindowTests.ClickOnStrip(MyStripItem(Item(Of RibbonToggleGroup)(MyWindow, "menuHelp_LanguageButtonGroup").Items.Cast(Of RibbonItem)().Single(Function(b) b.Text = "English")))
            Assert.False(MyFile.DropDown.Visible)

            ' a button pressed in the window's middle, then Escape, as the message loop hands them on
            For Each MyMessage As Message In {Message.Create(MyWindow.Handle, &H201, New IntPtr(1), New IntPtr((MyWindow.ClientSize.Height \ 2) << 16 Or MyWindow.ClientSize.Width \ 2)), Message.Create(MyWindow.Handle, &H100, New IntPtr(Keys.Escape), IntPtr.Zero)}
                ' Reopened on each round, since the previous round closed it.
                SampleWindowTests.ClickOnStrip(MyFile)
                Assert.True(MyFile.DropDown.Visible)
                ' Runs the message only through the application's registered message filters, as
                ' the loop does before dispatching it, so the test sees what a filter decides.
                Application.FilterMessage(MyMessage)
                Assert.False(MyFile.DropDown.Visible)
            Next
        Finally
            MyWindow.Hide()
            MyWindow.Dispose()
        End Try
    End Sub

End Class
