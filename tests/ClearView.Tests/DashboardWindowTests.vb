Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Xunit

''' <summary>
''' What the dashboard tests share: the ribbon's items and the panels' header menus clicked as a user clicks them, and a
''' new dashboard into whose panels a pivot and a rank analysis are pasted.
''' </summary>
Public MustInherit Class DashboardWindowTests
    Inherits CubeWindowTests

    ''' <summary>An item of the ribbon by its Name, in a group, a drop-down or a tool bar.</summary>
    Protected Function RibbonItem(ByVal MyName As String) As C1.Win.C1Ribbon.RibbonItem
        Dim MyRibbon As C1.Win.C1Ribbon.C1Ribbon = FindAll(Of C1.Win.C1Ribbon.C1Ribbon)(mvarWindow).Single()
        Dim MyItems As New List(Of C1.Win.C1Ribbon.RibbonItem)(MyRibbon.Tabs.Cast(Of C1.Win.C1Ribbon.RibbonTab)().SelectMany(Function(t) t.Groups.Cast(Of C1.Win.C1Ribbon.RibbonGroup)()).SelectMany(Function(g) g.Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)()))
        MyItems.AddRange(MyRibbon.ApplicationMenu.LeftPaneItems.Cast(Of C1.Win.C1Ribbon.RibbonItem)())
        Dim i As Integer = 0
        While i < MyItems.Count
            If TypeOf MyItems(i) Is C1.Win.C1Ribbon.RibbonDropDownBase Then MyItems.AddRange(CType(MyItems(i), C1.Win.C1Ribbon.RibbonDropDownBase).Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)())
            If TypeOf MyItems(i) Is C1.Win.C1Ribbon.RibbonItemContainer Then MyItems.AddRange(CType(MyItems(i), C1.Win.C1Ribbon.RibbonItemContainer).Items.Cast(Of C1.Win.C1Ribbon.RibbonItem)())
            i += 1
        End While
        Return MyItems.First(Function(b) b.Name = MyName)
    End Function

    Protected Sub Click(ByVal MyName As String)
        Dim MyItem As Object = RibbonItem(MyName)
        MyItem.GetType().GetMethod("PerformClick", Type.EmptyTypes).Invoke(MyItem, Nothing)
        Wait()
    End Sub

    ''' <summary>The panels of the current sheet, group by group.</summary>
    Protected Function Panels() As List(Of SmartPanel)
        Return mvarWindow.CurrentSheet.MainPanel.SmartPanelGroups.Cast(Of SmartPanelViewer)().SelectMany(Function(v) v.SmartPanels.Cast(Of SmartPanel)()).ToList()
    End Function

    ''' <summary>Clicks the panel's header with that mouse button.</summary>
    Protected Shared Sub ClickHeader(ByVal MyPanel As SmartPanel, ByVal MyButton As MouseButtons)
        Dim MyHeader As CPHeader = MyPanel.CPHeaders(0)
        GetType(CPHeaderControl).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(MyPanel, New Object() {New MouseEventArgs(MyButton, 1, MyHeader.DrawBounds.X + 5, MyHeader.DrawBounds.Y + 5, 0)})
    End Sub

    ''' <summary>Right-clicks the panel's header and clicks the item of its menu (or of a submenu) by Name or caption.</summary>
    Protected Sub HeaderMenu(ByVal MyPanel As SmartPanel, ByVal MyItemName As String)
        Dim MyHeader As CPHeader = MyPanel.CPHeaders(0)
        ClickHeader(MyPanel, MouseButtons.Right)
        Dim MyItem As ToolStripMenuItem = MyHeader.PopupMenu.Items.OfType(Of ToolStripMenuItem)().SelectMany(Function(m) {m}.Concat(m.DropDownItems.OfType(Of ToolStripMenuItem)())).Single(Function(m) m.Name = MyItemName OrElse m.Text = MyItemName)
        MyHeader.PopupMenu.Close()
        Assert.True(MyItem.Enabled)
        MyItem.PerformClick()
        Wait()
    End Sub

    ''' <summary>Clicks the document tab by its caption.</summary>
    Protected Sub SelectDocument(ByVal MyCaption As String)
        For Each MyTabs As TabControl In FindAll(Of TabControl)(mvarWindow)
            For Each MyPage As TabPage In MyTabs.TabPages
                If MyPage.Text = MyCaption Then MyTabs.SelectedTab = MyPage
            Next
        Next
        Wait()
    End Sub

    ''' <summary>Clicks the ribbon item, then the button of the message box with that caption that it shows.</summary>
    Protected Sub ClickAndAnswer(ByVal MyName As String, ByVal MyCaption As String, ByVal MyButton As String)
        Dim MyAnswered As Boolean = False
        Using MyTimer As New Timer With {.Interval = 200}
            AddHandler MyTimer.Tick, Sub()
                                         For Each MyForm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                             If MyForm.Text = MyCaption Then
                                                 MyTimer.Stop()
                                                 MyAnswered = True
                                                 MyForm.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = MyButton).PerformClick()
                                             End If
                                         Next
                                     End Sub
            MyTimer.Start()
            Click(MyName)
        End Using
        Assert.True(MyAnswered)
    End Sub

    Protected Overloads Shared Function Cells(ByVal MyTable As Cydalio.Win.OLAP.PivotTable) As String()
        Return Enumerable.Range(0, MyTable.Rows.Count).SelectMany(Function(r) Enumerable.Range(0, MyTable.Cols.Count).Select(Function(c) CStr(MyTable(r, c)))).ToArray()
    End Function

    ''' <summary>The panels of a sheet with what each holds: caption and content type.</summary>
    Protected Shared Function Contents(ByVal MySheet As Cydalio.Win.OLAP.Source.CVReportSheet) As String()
        Return MySheet.MainPanel.SmartPanelGroups.Cast(Of SmartPanelViewer)().SelectMany(Function(v) v.SmartPanels.Cast(Of SmartPanel)()).Select(Function(p) p.CPHeaders(0).Text & ":" & If(p.Controls.Count > 0, p.Controls(0).GetType().Name, "")).ToArray()
    End Function

    ''' <summary>Opens a pivot of quantities by product and a rank analysis, and pastes each into a new dashboard's panels.</summary>
    Protected Function PasteIntoDashboard() As Cydalio.Win.OLAP.PivotTable
        Dim MySource As DataSource = SampleSource()
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Quantity]} ON COLUMNS, {[Product].[Product].[Product].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
        Click("RBCopyPanel")
        Click("RSBNewDashboard")
        HeaderMenu(Panels()(0), "MenuPastePanel")
        OpenRankAnalysis()
        Click("RBCopyPanel")
        SelectDocument("Dashboard")
        HeaderMenu(Panels()(1), "MenuPastePanel")
        ' The third, empty panel is picked by a click on its header and removed.
        ClickHeader(Panels()(2), MouseButtons.Left)
        ClickAndAnswer("RBWindowRemovePanel", "Delete", "Yes")
        Return MyTable
    End Function

End Class
