Imports System.Linq
Imports System.Reflection
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP.Source
Imports Xunit

''' <summary>
''' The calculations of a pivot's hierarchy, from its button in the Home tab's Pivot Data Row Axis and Column Axis groups,
''' on the pivot of Sales Amount and Quantity by product category designed from New Report Olap.
''' </summary>
Public Class CalculatedMemberTests
    Inherits CubeWindowTests

    Private Function Cells() As String()
        Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
        Return Enumerable.Range(0, MyTable.Rows.Count).Select(Function(r) String.Join("|", Enumerable.Range(0, MyTable.Cols.Count).Select(Function(c) CStr(MyTable(r, c))))).ToArray()
    End Function

    ''' <summary>The item of that text in the hierarchy button's menu after the label of that text (in its submenu when given).</summary>
    Private Function HierarchyItem(ByVal MyGroup As String, ByVal MyHierarchy As String, ByVal MyLabel As String, ByVal MyText As String, Optional ByVal MySubItem As String = Nothing) As RibbonItem
        Dim MyButton As RibbonSplitButton = CType(Member(mvarWindow, MyGroup), RibbonGroup).Items.OfType(Of RibbonSplitButton)().Single(Function(b) b.Text = MyHierarchy)
        Dim MyItems As List(Of RibbonItem) = MyButton.Items.Cast(Of RibbonItem)().ToList()
        Dim MyItem As RibbonItem = MyItems.Skip(MyItems.FindIndex(Function(i) TypeOf i Is RibbonLabel AndAlso i.Text = MyLabel)).First(Function(i) i.Text = MyText)
        If MySubItem Is Nothing Then Return MyItem
        Return CType(MyItem, RibbonMenu).Items.Cast(Of RibbonItem)().Single(Function(i) i.Text = MySubItem)
    End Function

    ''' <summary>
    ''' Fills the calculated member or set dialog (its name, its formula) and clicks OK; what is left empty is answered
    ''' with the dialog's warning, which is closed, and then given (MyName, MyFormula).
    ''' </summary>
    Private Shared Sub Fill(ByVal MyDialog As Form, ByVal MyName As String, ByVal MyFormula As String, ByVal MyEmpty As String, ByVal MyWarning As String)
        DialogItem(MyDialog, "TextBoxMemberName").Text = If(MyEmpty = "name", "", MyName)
        CType(Member(MyDialog, "MdxEditor"), Cydalio.Win.Controls.MdxEditor).MdxCommand = If(MyEmpty = "formula", "", MyFormula)
        Dim MyShown As String = Nothing
        DAXEditorTests.WhileShown(Function(f) f.GetType().Name = "MessageBoxForm",
                                  Sub(f)
                                      MyShown = CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f))
                                      f.Close()
                                  End Sub, AddressOf StatusButton(MyDialog, "ButtonOK").PerformClick)
        Assert.Equal(MyWarning, MyShown)
        Assert.True(MyDialog.Visible)
        DialogItem(MyDialog, "TextBoxMemberName").Text = MyName
        CType(Member(MyDialog, "MdxEditor"), Cydalio.Win.Controls.MdxEditor).MdxCommand = MyFormula
        StatusButton(MyDialog, "ButtonOK").PerformClick()
    End Sub

    <Fact>
    Public Sub ANewCalculatedMeasureShowsItsValuesInTheGrid()
        Try
            DesignSamplePivot()
            Dim MyNew As RibbonItem = HierarchyItem("RGPivotDataColumnAxis", "Measures", "Calculated Measures", "New...")
            WithDialog(Of DialogPivotCalculatedMember)(AddressOf MyNew.PerformClick, Sub(d) Fill(d, "Double Sales", "[Measures].[Sales Amount] * 2", "name", "Enter a valid name for the calculated member."))
            Wait()
            Assert.Contains("Double Sales", Cells()(0))
            Assert.Contains("Bikes|92,100.00|68|184,200.00", Cells())
        Finally
            Unregister()
        End Try
    End Sub

    <Fact>
    Public Sub ANewCalculatedSetTakesItsRowsAndIsRemovedAgain()
        Try
            DesignSamplePivot()
            Dim MyFirst As String() = Cells()
            Dim MyNew As RibbonItem = HierarchyItem("RGPivotDataRowAxis", "Product", "Calculated Set", "New...")
            WithDialog(Of FormCalculatedSet)(AddressOf MyNew.PerformClick, Sub(d) Fill(d, "Top Two", "TopCount([Product].[Product].[Category].Members, 2, [Measures].[Sales Amount])", "formula", "Formula cannot be empty"))
            Wait()
            ' the categories, then the set's two best sellers, as the query's WITH SET gives them
            Assert.Equal(MyFirst.Concat({"Bikes|92,100.00|68", "Accessories|1,821.00|69"}), Cells())
            HierarchyItem("RGPivotDataRowAxis", "Product", "Calculated Set", "Remove", "Top Two").PerformClick()
            Wait()
            Assert.Equal(MyFirst, Cells())
        Finally
            Unregister()
        End Try
    End Sub

End Class
