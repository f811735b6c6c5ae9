' Stand-in for the ComponentOne grid printing helper (C1FlexGridPrinter and C1FlexGridPrintInfo in C1.Win.C1FlexGrid):
' turns a grid into render objects of a C1PrintDocument - a page header, a page footer and the grid's table cut by rows.
Imports C1.C1Preview

Namespace C1.Win.C1FlexGrid

    ''' <summary>What the printed grid page shows.</summary>
    Public Class C1FlexGridPrintInfo
        Public Property PageHeader As String = ""
        Public Property PageFooter As String = "Page [PageNo] of [PageCount]"
        Public Property Font As Font
    End Class

    ''' <summary>The grid's own printing: PrintDocument prints its table.</summary>
    Public Class GridPrintParameters
        Private ReadOnly mGrid As C1FlexGridBase
        Friend Sub New(grid As C1FlexGridBase)
            mGrid = grid
        End Sub
        ''' <summary>
        ''' The grid is laid out as one table in the document body only, with no page header or
        ''' footer, and LongOperation is never raised here because this path creates a printer with
        ''' no handler attached.
        ''' </summary>
        Public ReadOnly Property PrintDocument As Drawing.Printing.PrintDocument
            Get
                Dim doc As New C1PrintDocument()
                doc.Body.Children.Add(New C1FlexGridPrinter(mGrid).MakeGridTable(doc))
                Return doc
            End Get
        End Property
    End Class

    Public Class C1FlexGridPrinter
        Private ReadOnly mGrid As C1FlexGridBase
        Public Property PrintInfo As New C1FlexGridPrintInfo()
        Public Event LongOperation As LongOperationEventHandler

        Public Sub New(grid As C1FlexGridBase)
            mGrid = grid
        End Sub

        Public Function MakePageHeader(doc As C1PrintDocument) As RenderObject
            Return If(String.IsNullOrEmpty(PrintInfo.PageHeader), Nothing, New RenderText(PrintInfo.PageHeader))
        End Function

        Public Function MakePageFooter(doc As C1PrintDocument) As RenderObject
            ' The phrase "[PageNo] of [PageCount]" is cut out here, unlike C1PrintDocument, which
            ' fills these tags with page numbers; so the default footer prints as just "Page".
            Return If(String.IsNullOrEmpty(PrintInfo.PageFooter), Nothing, New RenderText(PrintInfo.PageFooter.Replace("[PageNo] of [PageCount]", "").Trim()))
        End Function

        ''' <summary>The grid's visible rows and columns as a table; each row is one slice of the page flow.</summary>
        Public Function MakeGridTable(doc As C1PrintDocument) As RenderObject
            Return New GridTable(Me, mGrid)
        End Function

        Friend Sub Report(done As Double)
            RaiseEvent LongOperation(Me, New LongOperationEventArgs(done))
        End Sub

        Private Class GridTable
            Inherits RenderObject
            Private ReadOnly mPrinter As C1FlexGridPrinter
            Private ReadOnly mGrid As C1FlexGridBase
            Public Sub New(printer As C1FlexGridPrinter, grid As C1FlexGridBase)
                mPrinter = printer
                mGrid = grid
            End Sub
            Friend Overrides Function OwnSlices(g As Graphics, width As Single) As IEnumerable(Of Slice)
                Dim cols = Enumerable.Range(0, mGrid.Cols.Count).Where(Function(c) mGrid.Cols(c).WidthDisplay > 0).ToList()
                Dim total = Math.Max(1, cols.Sum(Function(c) mGrid.Cols(c).WidthDisplay))
                Dim scale = Math.Min(1.0F, width / total)
                Dim list As New List(Of Slice)
                For r = 0 To mGrid.Rows.Count - 1
                    Dim row = r
                    Dim h = mGrid.Rows(r).HeightDisplay * scale
                    If h <= 0 Then Continue For
                    list.Add(New Slice With {.Height = h, .Owner = Me, .Draw = Sub(gr, rect)
                                                                                  Dim x = rect.Left
                                                                                  For Each c In cols
                                                                                      Dim w = mGrid.Cols(c).WidthDisplay * scale
                                                                                      Dim style = mGrid.GetCellStyleDisplay(row, c)
                                                                                      Dim cell = Rectangle.Round(New RectangleF(x, rect.Top, w, rect.Height))
                                                                                      mGrid.PaintCell(gr, cell, style, mGrid.GetDataDisplay(row, c), mGrid.GetCellImage(row, c), DrawCellFlags.All)
                                                                                      x += w
                                                                                  Next
                                                                              End Sub})
                    mPrinter.Report((r + 1) / mGrid.Rows.Count)
                Next
                Return list
            End Function
        End Class
    End Class

End Namespace
