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
''' with the report and comes back when it opens again.
''' </summary>
Public Class ParameterTests
    Inherits SampleWindowTests

    Private Function ParameterItem(ByVal MyText As String) As RibbonItem
        Dim MyItems As IEnumerable(Of RibbonItem) = FindAll(Of C1Ribbon)(mvarWindow).Single().Tabs.Cast(Of RibbonTab)().SelectMany(Function(t) t.Groups.Cast(Of RibbonGroup)()).Single(Function(g) g.Name = "RGParametersList").Items.Cast(Of RibbonItem)()
        Return MyItems.Concat(MyItems.OfType(Of RibbonToolBar)().SelectMany(Function(b) b.Items.Cast(Of RibbonItem)())).First(Function(i) i.Text = MyText)
    End Function

    Private Function Column(ByVal MyColumn As Integer) As String()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
        Return Enumerable.Range(0, MyTable.Rows.Count).Select(Function(r) CStr(MyTable(r, MyColumn))).ToArray()
    End Function

    <Fact>
    Public Sub AParameterPickedInTheMdxChangesThePivotAndIsSavedWithTheReport()
        Dim MySource As DataSource = SampleSource()
        Dim MyError As Cydalio.Common.ErrorInfo.ApplicationError = Nothing
        Assert.True(MySource.Solution.DataSourceClient.RegisterDatasource(MySource, MyError))
        ExecuteReport(MySource, New PivotData(MySource.Cube, "SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Product].[Product].[Category].MEMBERS} ON ROWS FROM [Sales]"))
        Wait()
        Assert.Equal({"Category", "Bikes", "Accessories", "Clothing"}, Column(0))
        Assert.Equal("Sales Amount", Column(1)(0))

        Dim MyOkAtFirst As Boolean = True
        Dim MyPicking As Boolean = False
        Dim MyTimer As New Timer With {.Interval = 100}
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
                                             FindAll(Of TextBox)(MyDialog).Single(Function(t) t.Name = "txtName").Text = "Measure"
                                             FindAll(Of TextBox)(MyDialog).Single(Function(t) t.Name = "txtPrompt").Text = "Measure shown"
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
        ' Accept waits for a name, a prompt and the text to substitute.
        Assert.False(MyOkAtFirst)
        Dim MyParameter As PivotParameter = mvarWindow.PivotTable.PivotParameters.Single()
        Assert.Equal({"Measure", "[Measures].[Sales Amount]", "1"}, {MyParameter.Name, MyParameter.DefaultValue, CStr(MyParameter.StartPosition)})

        ' The value is typed in the "..." dialog and taken with Enter.
        MyTimer = New Timer With {.Interval = 100}
        AddHandler MyTimer.Tick, Sub()
                                     Dim MyDialog As DialogParameterCurrentValue = Application.OpenForms.OfType(Of DialogParameterCurrentValue)().FirstOrDefault(Function(f) f.Visible)
                                     If MyDialog Is Nothing Then Return
                                     MyTimer.Stop()
                                     Dim MyText As TextBox = FindAll(Of TextBox)(MyDialog).Single(Function(t) t.Name = "txtCurrentValue")
                                     MyText.Text = "[Measures].[Quantity]"
                                     ' Enter, as the form sees it first (KeyPreview).
                                     GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(MyDialog, {New KeyEventArgs(Keys.Enter)})
                                 End Sub
        MyTimer.Start()
        CType(ParameterItem("..."), RibbonButton).PerformClick()
        MyTimer.Dispose()
        Assert.Equal("[Measures].[Quantity]", MyParameter.CurrentValue)
        CType(ParameterItem("View Report"), RibbonButton).PerformClick()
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
        Assert.Equal("Sales Amount", Column(1)(0))
        CType(ParameterItem("View Report"), RibbonButton).PerformClick()
        Wait()
        Assert.Equal({"Quantity", "68", "69", "25"}, Column(1))
    End Sub

End Class
