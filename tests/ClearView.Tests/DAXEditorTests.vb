Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Cydalio.ClearView
Imports Cydalio.Solutions
Imports Xunit

''' <summary>
''' The DAX editor the New > DAX Editor... menu of a registered cube's node opens in the Solutions explorer: DAX typed there runs on Execute in
''' its Data tab, and Accept shows it in the window's DAX table, evaluated by the ADOMD stand-in over the sample cube's
''' facts; a DAX syntax error is told in a message and loads no row.
''' </summary>
Public Class DAXEditorTests
    Inherits CubeWindowTests

    ''' <summary>A property or field of an object (or of its base classes) by name, whatever its access.</summary>
    Friend Shared Shadows Function Member(ByVal MyObject As Object, ByVal MyName As String) As Object
        Dim MyFlags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly
        Dim MyType As Type = MyObject.GetType()
        Do While MyType IsNot Nothing
            Dim MyProperty As PropertyInfo = MyType.GetProperties(MyFlags).FirstOrDefault(Function(p) p.Name = MyName AndAlso p.GetIndexParameters().Length = 0)
            If MyProperty IsNot Nothing Then Return MyProperty.GetValue(MyObject, Nothing)
            Dim MyField As FieldInfo = MyType.GetField(MyName, MyFlags)
            If MyField IsNot Nothing Then Return MyField.GetValue(MyObject)
            MyType = MyType.BaseType
        Loop
        Throw New MissingMemberException(MyObject.GetType().Name, MyName)
    End Function

    Private Shared Function Rows(ByVal MyTable As C1.Win.C1FlexGrid.C1FlexGrid) As String()
        Return Enumerable.Range(0, MyTable.Rows.Count).Select(Function(r) String.Join("|", Enumerable.Range(1, MyTable.Cols.Count - 1).Select(Function(c) CStr(MyTable(r, c))))).ToArray()
    End Function

    ''' <summary>
    ''' Runs MyAction on the first open form MyFound accepts, once it shows, while MyOpen (which shows it modally) runs;
    ''' a failure of MyAction closes the form and is thrown once MyOpen returns.
    ''' </summary>
    Friend Shared Sub WhileShown(ByVal MyFound As Func(Of Form, Boolean), ByVal MyAction As Action(Of Form), ByVal MyOpen As Action)
        Dim MyFailure As Exception = Nothing
        Using MyTimer As New Timer With {.Interval = 100}
            AddHandler MyTimer.Tick, Sub()
                                         Dim MyForm As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso MyFound(f))
                                         If MyForm Is Nothing Then Exit Sub
                                         MyTimer.Stop()
                                         Try
                                             MyAction(MyForm)
                                         Catch MyError As Exception
                                             MyFailure = MyError
                                             MyForm.Close()
                                         End Try
                                     End Sub
            MyTimer.Start()
            MyOpen()
        End Using
        If MyFailure IsNot Nothing Then Throw New InvalidOperationException("In the form shown: " & MyFailure.Message, MyFailure)
    End Sub

    ''' <summary>Registers the sample cube, opens the DAX editor from its node's New menu in the Solutions explorer and acts in it.</summary>
    Private Sub InDAXEditor(ByVal MyAction As Action(Of PowerDAXEditor))
        Try
            Dim MySource As DataSource = RegisterSampleCube()
            Dim MyItem As ToolStripMenuItem = ExplorerMenu(FindNode(Explorer().Nodes, Function(n) n.Tag Is MySource), "New", "DAX Editor")
            WhileShown(Function(f) TypeOf f Is PowerDAXEditor, Sub(f) MyAction(CType(f, PowerDAXEditor)), AddressOf MyItem.PerformClick)
            Wait()
        Finally
            Unregister()
        End Try
    End Sub

    ''' <summary>Types the DAX into the emptied editor as the keyboard's messages reach it (key down, the character, key up); Execute, enabled by then, is clicked.</summary>
    Private Shared Sub Execute(ByVal MyEditor As PowerDAXEditor, ByVal MyDAX As String)
        Dim MyArea As Control = CType(Member(MyEditor, "MdxEditor"), Cydalio.Win.Controls.MdxEditor).ActiveTextAreaControl.TextArea
        Dim MyWndProc As MethodInfo = GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic)
        MyArea.Text = ""
        For Each MyChar As Char In MyDAX
            Dim MyKey As New IntPtr(If(Char.IsLetterOrDigit(MyChar) OrElse MyChar = " "c, AscW(Char.ToUpper(MyChar)), 0))
            For Each MyMessage As Message In {Message.Create(MyArea.Handle, &H100, MyKey, IntPtr.Zero), Message.Create(MyArea.Handle, &H102, New IntPtr(AscW(MyChar)), IntPtr.Zero), Message.Create(MyArea.Handle, &H101, MyKey, IntPtr.Zero)}
                MyWndProc.Invoke(MyArea, {MyMessage})
            Next
        Next
        Dim MyExecute As C1.Win.C1Ribbon.RibbonButton = CType(Member(MyEditor, "MenuExecute"), C1.Win.C1Ribbon.RibbonButton)
        Assert.True(MyExecute.Enabled)
        MyExecute.PerformClick()
    End Sub

    <Fact>
    Public Sub DAXTypedInTheEditorRunsThereAndInTheWindow()
        Dim MyFiltered As String() = Nothing
        InDAXEditor(Sub(MyEditor)
                        Execute(MyEditor, "EVALUATE FILTER('Product', 'Product'[Category] = ""Bikes"")")
                        MyFiltered = Rows(CType(Member(MyEditor, "DAXTable"), C1.Win.C1FlexGrid.C1FlexGrid))
                        Execute(MyEditor, "EVALUATE SUMMARIZECOLUMNS('Product'[Category], ""Amount"", SUM('Sales'[Sales Amount])) ORDER BY [Amount] DESC")
                        CType(Member(MyEditor, "ButtonOK"), C1.Win.C1Ribbon.RibbonButton).PerformClick()
                    End Sub)

        Assert.Equal({"'Product'[Category]|'Product'[Product]|'Product'[Color]", "Bikes|Mountain-100|Silver", "Bikes|Road-200|Red"}, MyFiltered)
        ' The cube file's sums of Sales Amount by category, largest first.
        Assert.Equal({"'Product'[Category]|[Amount]", "Bikes|92100", "Accessories|1821", "Clothing|1250"}, Rows(mvarWindow.DAXTable))
    End Sub

    <Fact>
    Public Sub ADAXSyntaxErrorIsToldAndLoadsNoRow()
        Dim MyMessage As String = Nothing
        Dim MyRows As Integer = -1
        InDAXEditor(Sub(MyEditor)
                        WhileShown(Function(f) f.GetType().Name = "MessageBoxForm",
                                   Sub(f)
                                       MyMessage = CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f))
                                       f.Close()
                                   End Sub,
                                   Sub() Execute(MyEditor, "EVALUATE SUMMARIZECOLUMNS('Product'[Category] ""Amount"", SUM('Sales'[Sales Amount]))"))
                        MyRows = CType(Member(MyEditor, "DAXTable"), C1.Win.C1FlexGrid.C1FlexGrid).Rows.Count
                        CType(Member(MyEditor, "ButtonCancel"), C1.Win.C1Ribbon.RibbonButton).PerformClick()
                    End Sub)

        Assert.Contains("')' expected where 'Amount' stands", MyMessage)
        Assert.Equal(0, MyRows)
    End Sub

    ''' <summary>Text dragged over the editor, such as a selection of DAX, is refused (read as a list of names, it threw InvalidCastException).</summary>
    <Fact>
    Public Sub TextDraggedOverTheEditorIsRefused()
        Dim MyDrag As New DragEventArgs(New DataObject(DataFormats.Text, "EVALUATE 'Product'"), 0, 10, 10, DragDropEffects.All, DragDropEffects.Copy)
        InDAXEditor(Sub(MyEditor)
                        Dim MyArea As Control = CType(Member(MyEditor, "MdxEditor"), Cydalio.Win.Controls.MdxEditor).ActiveTextAreaControl.TextArea
                        GetType(Control).GetMethod("OnDragOver", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(MyArea, {MyDrag})
                        CType(Member(MyEditor, "ButtonCancel"), C1.Win.C1Ribbon.RibbonButton).PerformClick()
                    End Sub)
        Assert.Equal(DragDropEffects.None, MyDrag.Effect)
    End Sub

End Class
