Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP
Imports Xunit

''' <summary>
''' A note added to a data cell of the sample pivot (the cell popup's "Add Cell note..." item: the
''' note made for the cell, its comments asked of the host window through AddComments) is kept in
''' the pivot data, marks its cell, shows over the cell when the mouse enters it, and goes when
''' removed ("Remove Cell note...").
''' </summary>
Public Class CellNoteTests

    Private Class HostForm
        Inherits Form
        Implements IPivotTableEvents, Cydalio.Common.ISuperToolTip

        Public ReadOnly Property C1SuperTooltip As New C1.Win.C1SuperTooltip.C1SuperTooltip() Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
        Public Property ShowToolTips As Boolean = True Implements Cydalio.Common.ISuperToolTip.ShowToolTips

        Public Sub OnPivotTableEvents(ByRef MySender As PivotTable, ByVal MyProperty As PivotTableEvents, ByRef MyData As Object) Implements IPivotTableEvents.OnPivotTableEvents
            If MyProperty = PivotTableEvents.AddComments Then CType(MyData, PivotCellNote).Comments = "Checked by audit"
        End Sub

        Public ReadOnly Property PivotTable As PivotTable Implements IPivotTableEvents.PivotTable
            Get
                Return Nothing
            End Get
        End Property
    End Class

    <Fact>
    Public Sub ANoteAddedToACellIsKeptAndShownOverIt()
        Using MyForm As New HostForm() With {.Width = 400, .Height = 300}, MySample As New SamplePivotTable("SELECT {[Measures].[Sales Amount]} ON COLUMNS, {[Date].[Calendar].[Year].MEMBERS} ON ROWS FROM [Sales]", MyForm)
            Dim MyTable As PivotTable = MySample.Table
            MyForm.Show()
            Dim MyFlags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            Dim MyNote As PivotCellNote = CType(MyTable.GetType().GetMethod("CreatePivotCellNote", MyFlags).Invoke(MyTable, {2, 1}), PivotCellNote)
            MyTable.GetType().GetMethod("OnAddCellNote", MyFlags).Invoke(MyTable, {New ToolStripMenuItem() With {.Tag = MyNote}, EventArgs.Empty})

            Assert.Same(MyNote, MyTable.PivotData.PivotCellNotes.Item(2, 1))
            Assert.Equal("Checked by audit", MyNote.Comments)
            Assert.Equal("DataStyleCellNote", MyTable.GetCellStyle(2, 1).Name)

            Dim MyRect As Rectangle = MyTable.GetCellRect(2, 1)
            GetType(Control).GetMethod("OnMouseMove", MyFlags).Invoke(MyTable, {New MouseEventArgs(MouseButtons.None, 0, MyRect.Left + 5, MyRect.Top + 5, 0)})
            Dim MyShown As CellNote = Application.OpenForms.OfType(Of CellNote)().Single(Function(F) F.Visible)
            Assert.Equal("Checked by audit", MyShown.NoteText)
            Assert.Equal(MyTable.RectangleToScreen(MyRect), MyShown.Bounds)

            MyTable.GetType().GetMethod("OnRemoveCellNote", MyFlags).Invoke(MyTable, {New ToolStripMenuItem() With {.Tag = MyNote}, EventArgs.Empty})
            Assert.Empty(MyTable.PivotData.PivotCellNotes)
            Assert.False(MyShown.Visible)
        End Using
    End Sub

End Class
