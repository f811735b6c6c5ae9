' Turns the held C1FlexGrid into a CVPrintDocument for IPrintingSample: MakeDoc hands the grid to
' a C1FlexGridPrinter, which builds the page header, footer and grid table.
Imports C1.Win.C1FlexGrid
Imports C1.C1Preview

Public Class PrintingWrapper
    Implements IPrintingSample

    Private mvarFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid

    Public Sub New(ByVal MyFlexGrid As C1.Win.C1FlexGrid.C1FlexGrid)
        mvarFlexGrid = MyFlexGrid
    End Sub

    Public ReadOnly Property FlexGrid() As C1.Win.C1FlexGrid.C1FlexGrid
        Get
            Return mvarFlexGrid
        End Get
    End Property

    Public Function MakeDoc(ByVal MyCVPageSettings As CVPageSettings, ByVal MyPrintInfo As C1.Win.C1FlexGrid.C1FlexGridPrintInfo, ByVal MyLongOperation As C1.C1Preview.LongOperationEventHandler) As CVPrintDocument Implements IPrintingSample.MakeDoc
        Dim vDocument As CVPrintDocument
        Dim vPrinter As C1.Win.C1FlexGrid.C1FlexGridPrinter
        Dim vNoGrid As Boolean

        vNoGrid = (mvarFlexGrid Is Nothing)

        ' Without a grid, Nothing is returned and no document or printer is made, so callers must
        ' check the result.
        If vNoGrid Then
            Return Nothing
        End If

        vDocument = New CVPrintDocument(MyCVPageSettings)

        vPrinter = New C1.Win.C1FlexGrid.C1FlexGridPrinter(mvarFlexGrid)
        ' The handler is attached before any Make call, so it can receive LongOperation events
        ' raised while building.
        AddHandler vPrinter.LongOperation, MyLongOperation

        ' PrintInfo is set before the Make calls.
        vPrinter.PrintInfo = MyPrintInfo

        vDocument.PageLayout.PageHeader = vPrinter.MakePageHeader(vDocument)

        vDocument.PageLayout.PageFooter = vPrinter.MakePageFooter(vDocument)

        vDocument.Body.Children.Add(vPrinter.MakeGridTable(vDocument))

        Return vDocument

    End Function


End Class
