Namespace Win.OLAP

''' <summary>
'''   Fires when a display of results is required
''' </summary>
Public Delegate Sub ExecuteDisplayResults()

''' <summary>
'''     Fires when export to excel is required
''' </summary>
''' <param name="MySender">An object holding the cellset data</param>
Public Delegate Sub ExportToExcelEventHandler(ByRef MySender As C1.Win.C1FlexGrid.C1FlexGrid)

End Namespace
