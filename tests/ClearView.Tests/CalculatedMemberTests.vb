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

    ''' <summary>Fills the calculated member dialog; with no name OK is answered with the dialog's warning, which is closed.</summary>
    Private Shared Sub FillMember(ByVal MyDialog As DialogPivotCalculatedMember, ByVal MyName As String, ByVal MyFormula As String)
        DialogItem(MyDialog, "TextBoxMemberName").Text = MyName
        CType(Member(MyDialog, "MdxEditor"), Cydalio.Win.Controls.MdxEditor).MdxCommand = MyFormula
        Dim MyWarning As String = Nothing
        If String.IsNullOrEmpty(MyName) Then
            DAXEditorTests.WhileShown(Function(f) f.GetType().Name = "MessageBoxForm",
                                      Sub(f)
                                          MyWarning = CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f))
                                          f.Close()
                                      End Sub, AddressOf StatusButton(MyDialog, "ButtonOK").PerformClick)
            Assert.Equal("Enter a valid name for the calculated member.", MyWarning)
            Assert.True(MyDialog.Visible)
            DialogItem(MyDialog, "TextBoxMemberName").Text = "Double Sales"
        End If
        StatusButton(MyDialog, "ButtonOK").PerformClick()
    End Sub

    <Fact>
    Public Sub ANewCalculatedMeasureShowsItsValuesInTheGrid()
        Try
            DesignSamplePivot()
            Dim MyNew As RibbonItem = HierarchyItem("RGPivotDataColumnAxis", "Measures", "Calculated Measures", "New...")
            WithDialog(Of DialogPivotCalculatedMember)(AddressOf MyNew.PerformClick, Sub(d) FillMember(d, "", "[Measures].[Sales Amount] * 2"))
            Wait()
            Assert.Contains("Double Sales", Cells()(0))
            Assert.Contains("Bikes|92,100.00|68|184,200.00", Cells())
        Finally
            Unregister()
        End Try
    End Sub

End Class
