''' <summary>
''' Runs or refreshes one report sheet; DockMultiReport hands it to BeginInvoke.
''' </summary>
Public Delegate Sub CVExecuteSheet(ByRef MyReportSheet As Cydalio.Win.OLAP.Source.CVReportSheet)

''' <summary>
''' Runs the queries of the document's primary parameters; DockMultiReport hands it to BeginInvoke.
''' </summary>
Public Delegate Sub CVExecuteParameters()
