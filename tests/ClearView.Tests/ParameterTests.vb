Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports C1.Win.C1Ribbon
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP.Source
Imports Xunit

''' <summary>
''' The Parameters tab's Create opens the parameter dialog on the current pivot table: the text picked in its MDX becomes a
''' parameter whose value, changed through the tab's "..." button, re-runs the pivot on View Report; the parameter is saved
''' with the report and comes back when it opens again, the table run on its saved value.
''' </summary>
Public Class ParameterTests
    Inherits SampleWindowTests

    ''' <summary>An item of a group of the Parameters tab, in the group, in a parameter's tool bar or in its menu.</summary>
    Private Function ParameterItem(ByVal MyGroup As String, ByVal MyText As String) As RibbonItem
        Dim MyItems As IEnumerable(Of RibbonItem) = FindAll(Of C1Ribbon)(mvarWindow).Single().Tabs.Cast(Of RibbonTab)().SelectMany(Function(t) t.Groups.Cast(Of RibbonGroup)()).Single(Function(g) g.Name = MyGroup).Items.Cast(Of RibbonItem)()
        MyItems = MyItems.Concat(MyItems.OfType(Of RibbonToolBar)().SelectMany(Function(b) b.Items.Cast(Of RibbonItem)()))
        Return MyItems.Concat(MyItems.OfType(Of RibbonMenu)().SelectMany(Function(m) m.Items.Cast(Of RibbonItem)())).First(Function(i) i.Text = MyText)
    End Function

    Private Function Column(ByVal MyColumn As Integer) As String()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
        Return Enumerable.Range(0, MyTable.Rows.Count).Select(Function(r) CStr(MyTable(r, MyColumn))).ToArray()
    End Function

    ''' <summary>Create on the Parameters tab, on the current pivot table: the name, its prompt and the measure picked in the MDX; True when Accept was enabled before.</summary>
    Private Function CreateParameter(ByVal MyName As String) As Boolean
        Dim MyOkAtFirst As Boolean = True
        Dim MyPicking As Boolean = False
        Dim MyTimer As New Timer With {.Interval = 100}
        SampleWindowTests.mvarAnswers.Add(MyTimer)
        AddHandler MyTimer.Tick, Sub()
                                     Dim MyPick As DialogParameterDefaultValue = Application.OpenForms.OfType(Of DialogParameterDefaultValue)().FirstOrDefault(Function(f) f.Visible)
                                     Dim MyDialog As DialogParameter = Application.OpenForms.OfType(Of DialogParameter)().FirstOrDefault(Function(f) f.Visible)
                                     If MyPick IsNot Nothing Then
                                         ' The measure's name is selected in the query's MDX.
                                         Dim MyEditor As Cydalio.Win.Controls.MdxEditor = FindAll(Of Cydalio.Win.Controls.MdxEditor)(MyPick).Single()
                                         MyEditor.ActiveTextAreaControl.TextArea.Select(MyEditor.Text.IndexOf("[Measures].[Sales Amount]"), "[Measures].[Sales Amount]".Length)
                                         FindAll(Of C1StatusBar)(MyPick).Single().RightPaneItems.OfType(Of RibbonButton)().Single(Function(b) b.Name = "ButtonOK").PerformClick()
                                     ElseIf MyDialog IsNot Nothing Then
                                         Dim MyOk As RibbonButton = FindAll(Of C1StatusBar)(MyDialog).Single().RightPaneItems.OfType(Of RibbonButton)().Single(Function(b) b.Name = "ButtonOK")
                                         Dim MyText As TextBox = FindAll(Of TextBox)(MyDialog).Single(Function(t) t.Name = "txtDefaultValue")
                                         If MyText.Text.Length = 0 Then
                                             If MyPicking Then Return
                                             MyPicking = True
                                             MyOkAtFirst = MyOk.Enabled
                                             FindAll(Of TextBox)(MyDialog).Single(Function(t) t.Name = "txtName").Text = MyName
                                             FindAll(Of TextBox)(MyDialog).Single(Function(t) t.Name = "txtPrompt").Text = MyName & " shown"
                                             Dim MySelect As C1.Win.C1Input.C1Button = FindAll(Of C1.Win.C1Input.C1Button)(MyDialog).Single(Function(b) b.Name = "ButtonSelectDefaultValue")
                                             MyDialog.BeginInvoke(New MethodInvoker(AddressOf MySelect.PerformClick))
                                         Else
                                             MyTimer.Stop()
                                             MyOk.PerformClick()
                                         End If
                                     End If
                                 End Sub
        MyTimer.Start()
        WindowRibbon.Item(Of RibbonButton)(mvarWindow, "RBParameterCreate").PerformClick()
        MyTimer.Dispose()
        Return MyOkAtFirst
    End Function

    ''' <summary>The "..." button of the group's parameter strip: the value typed in its dialog and taken with Enter, as the form sees it first (KeyPreview).</summary>
    Private Sub ChangeValue(ByVal MyGroup As String, ByVal MyValue As String)
        Dim MyTimer As New Timer With {.Interval = 100}
        SampleWindowTests.mvarAnswers.Add(MyTimer)
        AddHandler MyTimer.Tick, Sub()
                                     Dim MyDialog As DialogParameterCurrentValue = Application.OpenForms.OfType(Of DialogParameterCurrentValue)().FirstOrDefault(Function(f) f.Visible)
                                     If MyDialog Is Nothing Then Return
                                     MyTimer.Stop()
                                     FindAll(Of TextBox)(MyDialog).Single(Function(t) t.Name = "txtCurrentValue").Text = MyValue
                                     GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(MyDialog, {New KeyEventArgs(Keys.Enter)})
                                 End Sub
        MyTimer.Start()
        CType(ParameterItem(MyGroup, "..."), RibbonButton).PerformClick()
        MyTimer.Dispose()
    End Sub

    <Fact>
    Public Sub AParameterPickedInTheMdxChangesThePivotAndIsSavedWithTheReport()
        Dim MySource As DataSource = SampleSource()
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Assert.True(MySource.Solution.DataSourceClient.RegisterDatasource(MySource, MyError))
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        Assert.Equal({"Category", "Bikes", "Accessories", "Clothing"}, Column(0))
        Assert.Equal("Sales Amount", Column(1)(0))

        Dim MyOkAtFirst As Boolean = CreateParameter("Measure")
        ' Accept waits for a name, a prompt and the text to substitute.
        Assert.False(MyOkAtFirst)
        Dim MyParameter As PivotParameter = mvarWindow.PivotTable.PivotParameters.Single()
        Assert.Equal({"Measure", "[Measures].[Sales Amount]", "1"}, {MyParameter.Name, MyParameter.DefaultValue, CStr(MyParameter.StartPosition)})

        ChangeValue("RGParametersList", "[Measures].[Quantity]")
        Assert.Equal("[Measures].[Quantity]", MyParameter.CurrentValue)
        CType(ParameterItem("RGParametersList", "View Report"), RibbonButton).PerformClick()
        Wait()
        Assert.Equal({"Quantity", "68", "69", "25"}, Column(1))

        ' Saved with the report, the parameter opens again with it, and its value runs again.
        Dim MyReports As SolutionFolder = MySource.Solution.Reports
        Dim MyFile As SolutionFile = MyReports.GetQueryFile(Path.Combine(MyReports.DisplayLocation, "Parameter.Cydalio"))
        mvarWindow.CurrentDocument.Save(MyFile)
        CType(mvarWindow, IExecuteDocuments).Execute(New SolutionFolder(MySource.Solution, Nothing, MyReports.DisplayLocation).SolutionFiles.Single())
        Wait()
        Dim MyReopened As PivotParameter = mvarWindow.PivotTable.PivotParameters.Single()
        Assert.NotSame(MyParameter, MyReopened)
        Assert.Equal({"Measure", "[Measures].[Sales Amount]", "[Measures].[Quantity]"}, {MyReopened.Name, MyReopened.DefaultValue, MyReopened.CurrentValue})
        ' the parameter strip shows the reopened report's parameter, as after Create
        Assert.Same(MyReopened, ParameterItem("RGParametersList", "...").Tag)
        ' and the table runs on the saved value, as the strip says
        Assert.Equal({"Quantity", "68", "69", "25"}, Column(1))
    End Sub

    <Fact>
    Public Sub AParameterLinkedToAnotherPanelsParameterGivesItsValueToBoth()
        Dim MySource As DataSource = SampleSource()
        Dim MySheets As New ReportSheetTypes
        Dim MySheet As New ReportSheetType("Sheet 1", MySource.ConnectionString)
        Dim MyGroup As New ReportGroupType("Group 1")
        For Each MyName As String In {"PowerPanel 1", "PowerPanel 2"}
            Dim MyPanel As New ReportPanelType(QueryTypeEnum.MDXQuery, New PivotData(MySource.Cube, "SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"), MyName)
            MyPanel.DataSource = MySource
            MyGroup.ReportPanelTypes.Add(MyPanel)
        Next
        MySheet.ReportGroupTypes.Add(MyGroup)
        MySheets.Add(MySheet)
        mvarWindow.Show()
        CType(mvarWindow, IExecuteDocuments).Execute(MySheets, "Test report", True)
        Wait()
        Dim MyPanels As List(Of Cydalio.Win.Controls.SmartPanel) = FindAll(Of Cydalio.Win.Controls.SmartPanel)(mvarWindow).Where(Function(p) p.Name.StartsWith("PowerPanel")).ToList()
        CreateParameter("Measure")
        ' A click on the second panel's header makes its pivot table the current one; one on the first's, its parameter strip.
        Dim MyClick As Action(Of Control) = Sub(p)
                                                For Each MyEvent As String In {"OnMouseDown", "OnMouseUp"}
                                                    GetType(Cydalio.Win.Controls.CPHeaderControl).GetMethod(MyEvent, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(p, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
                                                Next
                                            End Sub
        MyClick(MyPanels(1))
        CreateParameter("Measure 2")
        MyClick(MyPanels(0))
        Assert.Equal("Measure shown", ParameterItem("RGParametersList", "...").Tag.Prompt)
        CType(ParameterItem("RGParametersList", "Add to Linked Parameters area"), RibbonButton).PerformClick()

        ' Define: the other panel's parameter is added to the linked ones.
        Dim MyTimer As New Timer With {.Interval = 100}
        SampleWindowTests.mvarAnswers.Add(MyTimer)
        AddHandler MyTimer.Tick, Sub()
                                     Dim MyDialog As DialogLinkedParameters = Application.OpenForms.OfType(Of DialogLinkedParameters)().FirstOrDefault(Function(f) f.Visible)
                                     If MyDialog Is Nothing Then Return
                                     MyTimer.Stop()
                                     Dim MyTree As TreeView = FindAll(Of TreeView)(MyDialog).Single(Function(t) t.Name = "tvParameters")
                                     ' Sheets, Sheet 1, Panels, each panel, its parameters: the one not marked as the reference.
                                     Dim MyNode As TreeNode = MyTree.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).FirstOrDefault(Function(n) Not n.Text.EndsWith("(Reference)"))
                                     If MyNode IsNot Nothing Then GetType(TreeView).GetMethod("OnNodeMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(MyTree, {New TreeNodeMouseClickEventArgs(MyNode, MouseButtons.Left, 1, 0, 0)})
                                     FindAll(Of C1.Win.C1Input.C1Button)(MyDialog).Single(Function(b) b.Name = "ButtonAdd").PerformClick()
                                     Dim MyButtons As RibbonButton() = FindAll(Of C1StatusBar)(MyDialog).Single().RightPaneItems.OfType(Of RibbonButton)().ToArray()
                                     MyButtons.First(Function(b) b.Enabled AndAlso (b.Name = "ButtonOK" OrElse b.Name = "ButtonCancel")).PerformClick()
                                 End Sub
        MyTimer.Start()
        CType(ParameterItem("RGLinkedParameters", "Defined Linked Parameters..."), RibbonButton).PerformClick()
        MyTimer.Dispose()

        ChangeValue("RGLinkedParameters", "[Measures].[Quantity]")
        CType(ParameterItem("RGLinkedParameters", "View Report"), RibbonButton).PerformClick()
        Dim MyHeaders As Func(Of String()) = Function() MyPanels.Select(Function(p) CStr(CType(p.Controls(0), Cydalio.Win.OLAP.PivotTable)(0, 1))).ToArray()
        ' Both queries run again; a loaded machine may take longer than one wait.
        For i As Integer = 1 To 5
            Wait()
            If MyHeaders().All(Function(h) h = "Quantity") Then Exit For
        Next
        Assert.Equal({"Quantity", "Quantity"}, MyHeaders())
    End Sub

End Class
