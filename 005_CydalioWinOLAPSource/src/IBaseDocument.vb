''' <summary>
''' A report document (a tab page holding report sheets) as the main window sees it;
''' CVMultiReport implements it.
''' </summary>
Public Interface IBaseDocument
    Event IsDirtyChanged(ByVal Dirty As Boolean)
    ReadOnly Property OwnerForm() As System.Windows.Forms.Form
    Property CVDocumentSource() As CVDocumentSourceEnum
    ReadOnly Property SolutionFile() As Cydalio.Solutions.SolutionFile
    ReadOnly Property IsSheetDeletable() As Boolean
    ReadOnly Property CVReportSheets() As C1.Win.C1Command.C1DockingTabPages
    Sub OnRaiseCurrentEvent(ByVal MyProperty As CVDocumentEvents, ByRef MyData As Object)
    ReadOnly Property CurrentSolution() As Cydalio.Solutions.Solution
    Function GetSheetByPanelID(ByVal MyId As String) As CVReportSheet
    Function GetPanelByID(ByVal MyId As String) As Cydalio.Win.Controls.SmartPanel
    Function IsPanelPresent(ByVal MyId As String) As Boolean
    Function GetPanelByPanelID(ByVal MyId As String) As Cydalio.Win.Controls.SmartPanel
    ReadOnly Property LinkedParameters() As Cydalio.Solutions.LinkedParameters
    Function GetParameter(ByVal MyID As String) As Cydalio.Solutions.PivotParameter
    ReadOnly Property IsLinkedParametersAvailable() As Boolean
    Function GetParameterQuery(ByVal MyID As String) As Cydalio.Solutions.IQuery
    Function IsMultiPivotTablePresent() As Boolean
    Sub AddReportFilters(ByVal MyParserObjects As Cydalio.OlapParser.ParserObjects, Optional ByVal MyReplace As Boolean = False)
    Property Comments() As String
    ReadOnly Property CurrentSheet() As CVReportSheet
    ReadOnly Property Content() As Object
    Property AllowCascading As Boolean
    ReadOnly Property IsSaved() As Boolean
    ReadOnly Property DataSource() As Object
    Sub DuplicateSheet()
    Sub NewWindow()
    Sub Save()
    Sub Save(ByRef MySource As Cydalio.Solutions.SolutionFile)
End Interface

''' <summary>
''' What a helper window (comments, explorers) reads of the document it serves.
''' </summary>
Public Interface IBaseDocumentHelper
    ReadOnly Property OwnerForm() As System.Windows.Forms.Form
    Property CVDocumentSource() As CVDocumentSourceEnum
    ReadOnly Property SolutionFile() As Cydalio.Solutions.SolutionFile
    ReadOnly Property CurrentSolution() As Cydalio.Solutions.Solution
End Interface

''' <summary>
''' Where a document was opened from.
''' </summary>
Public Enum CVDocumentSourceEnum
    Repository
    Dashboard
End Enum

''' <summary>
''' Runs the query of a smart panel; report sheets hand it to BeginInvoke.
''' </summary>
Public Delegate Sub CVExecuteSmartPanel(ByVal MySmartPanel As Cydalio.Win.Controls.SmartPanel)
