Imports System.Linq
Imports System.Windows.Forms
Imports C1.Win.C1Ribbon
Imports Cydalio.ClearView
Imports Xunit

''' <summary>
''' The MDX editor from the window's New Report MDX Editor, on the sample cube registered from the Solutions explorer:
''' typed MDX without a rows axis is refused with a message, typed MDX of two measures by country is accepted and its
''' table shows the cube file's sums.
''' </summary>
Public Class MdxEditorTests
    Inherits CubeWindowTests

    Private mvarMessage As String

    Private Sub Edit(ByVal MyEditor As PowerMDXEditor)
        Dim MyText As Control = CType(Member(MyEditor, "MdxEditor"), Control)
        Dim MyAccept As RibbonButton = CType(Member(MyEditor, "ButtonOK"), RibbonButton)
        MyText.Text = "SELECT {[Measures].[Sales Amount] ON COLUMNS FROM [Sales]"
        ' The refusal is a message box over the editor: its text is kept and it is closed.
        Dim MyTimer As New Timer() With {.Interval = 50}
        SampleWindowTests.mvarAnswers.Add(MyTimer)
        AddHandler MyTimer.Tick, Sub()
                                     Dim MyBox As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                                     If MyBox Is Nothing Then Exit Sub
                                     MyTimer.Dispose()
                                     mvarMessage = CStr(Member(MyBox, "msgbox_text"))
                                     MyBox.Close()
                                 End Sub
        MyTimer.Start()
        MyAccept.PerformClick()
        Assert.True(MyEditor.Visible)
        MyText.Text = "SELECT {[Measures].[Sales Amount], [Measures].[Cost]} ON COLUMNS, {[Store].[Geography].[Country].MEMBERS} ON ROWS FROM [Sales]"
        MyAccept.PerformClick()
    End Sub

    ''' <summary>Registers the sample cube and makes a report of New Report MDX Editor on it, typed by Edit.</summary>
    Private Sub TypeReport()
        RegisterSampleCube()
        Dim MyNewEditor As RibbonButton = CType(Member(mvarWindow, "RBNewReportMDXEditor"), RibbonButton)
        WithDialog(Of Cydalio.Win.Connection.DialogSelectDataSource)(AddressOf MyNewEditor.PerformClick,
            Sub(d)
                Dim MyList As ListView = CType(Member(d, "lvSelectDataSource"), ListView)
                Dim MyBounds As Drawing.Rectangle = MyList.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = mvarSourceName).Bounds
                Raise(MyList, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, MyBounds.X + 3, MyBounds.Y + 3, 0))
                WhenShown(Of PowerMDXEditor)(AddressOf Edit)
                CType(Member(d, "ButtonOK"), RibbonButton).PerformClick()
            End Sub)
        Wait()
    End Sub

    <Fact>
    Public Sub TypedMdxRunsAndAnErrorIsAnswered()
        Try
            TypeReport()

            Assert.Equal("MDX is not correct.", mvarMessage)
            Dim MyTable As Cydalio.Win.OLAP.PivotTable = mvarWindow.PivotTable
            Assert.True(MyTable.Visible)
            Dim MyCells = Enumerable.Range(1, MyTable.Rows.Count - 1).Select(Function(r) String.Join("|", Enumerable.Range(0, MyTable.Cols.Count).Select(Function(c) CStr(MyTable(r, c)))))
            Assert.Equal({"France|87,545.00|51,465.00", "Germany|7,626.00|4,406.00"}, MyCells)
        Finally
            Unregister()
        End Try
    End Sub

    ''' <summary>
    ''' Home > MDX Builder on the typed report opens on its layout (its lists were empty): the rows hold
    ''' the countries' set, the columns the measures'; Year added to the rows by the browser's menu, Accept runs the design.
    ''' </summary>
    <Fact>
    Public Sub TheMdxBuilderOpensOnATypedReport()
        Try
            TypeReport()
            Dim MyBuilder As RibbonButton = CType(Member(mvarWindow, "RBMDXBuilder"), RibbonButton)
            WithDialog(Of PowerMDXDesigner)(AddressOf MyBuilder.PerformClick,
                Sub(m)
                    Dim MyLists As List(Of DataOlapReport) = FindAll(Of DataOlapReport)(m)
                    Dim MyRows As DataOlapReport = MyLists.Single(Function(l) l.DataType = DataOlapReportEnum.RowData)
                    Assert.Equal({"{[Store].[Geography].[Country].MEMBERS}"}, MyRows.Items.Cast(Of ListViewItem)().Select(Function(i) CType(i.Tag, Cydalio.Connectors.Olap.CVMdxMember).Mdx))
                    Assert.Equal({"{[Measures].[Sales Amount], [Measures].[Cost]}"}, MyLists.Single(Function(l) l.DataType = DataOlapReportEnum.ColumnData).Items.Cast(Of ListViewItem)().Select(Function(i) CType(i.Tag, Cydalio.Connectors.Olap.CVMdxMember).Mdx))
                    AddTo(FindAll(Of DimOlapReport)(m)(0), "Year", "MenuAddToRows", "Year")
                    Assert.Equal(2, MyRows.Items.Count)
                    CType(Member(m, "ButtonOK"), RibbonButton).PerformClick()
                End Sub)
            Wait()
            Assert.Equal({"Country|Year|Sales Amount|Cost", "France|2023|49,026.00|28,901.00", "France|2024|38,519.00|22,564.00", "Germany|2023|4,933.00|2,883.00", "Germany|2024|2,693.00|1,523.00"}, Cells())
        Finally
            Unregister()
        End Try
    End Sub

End Class
