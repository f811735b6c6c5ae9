' MakeDoc builds a print document from page settings and grid print info, and also takes a
' long-operation handler.
Imports C1.Win.C1FlexGrid
Imports C1.C1Preview
Public Interface IPrintingSample

    Function MakeDoc(ByVal MyCVPageSettings As CVPageSettings, ByVal MyPrintInfo As C1FlexGridPrintInfo, ByVal MyLongOperation As LongOperationEventHandler) As CVPrintDocument

End Interface
