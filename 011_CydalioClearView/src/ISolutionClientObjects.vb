Imports Cydalio.Solutions
''' <summary>
''' IsSolutionFileOpened, OnRenameSolutionFile and OnCloseDocument take SolutionFile ByRef, so
''' an implementer may replace the caller's reference. Solution and CurrentSolution are separate
''' members even though both return a Solution.
''' </summary>
Public Interface ISolutionClientObjects

    ''' <summary>
    ''' Solution Pivot Style
    ''' </summary>
    ''' <remarks></remarks>
    ReadOnly Property SolutionPivotStyle() As SolutionPivotStyle

    ''' <summary>
    ''' Solution Source
    ''' </summary>
    ''' <remarks></remarks>
    ReadOnly Property SolutionSource() As SolutionSource
    ''' <summary>
    ''' Solution Client
    ''' </summary>
    ReadOnly Property SolutionClient() As SolutionClient

    ''' <summary>
    ''' Solution
    ''' </summary>
    ReadOnly Property Solution() As Solution

    ''' <summary>
    ''' Current Solution
    ''' </summary>
    ReadOnly Property CurrentSolution() As Solutions.Solution

    ''' <summary>
    ''' Is Solution File Opened
    ''' </summary>
    ''' <param name="MySolutionFile"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function IsSolutionFileOpened(ByRef MySolutionFile As SolutionFile) As Boolean

    ''' <summary>
    ''' On Rename Solution File
    ''' </summary>
    ''' <param name="MySolutionFile"></param>
    ''' <remarks></remarks>
    Sub OnRenameSolutionFile(ByRef MySolutionFile As SolutionFile)


    ''' <summary>
    ''' IsDocumentsOpened
    ''' </summary>
    ''' <param name="MyExcludeStartPage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function IsDocumentsOpened(Optional ByVal MyExcludeStartPage As Boolean = False) As Boolean

    ''' <summary>
    ''' On Close Document
    ''' </summary>
    ''' <param name="MySolutionFile"></param>
    ''' <remarks></remarks>
    Sub OnCloseDocument(ByRef MySolutionFile As SolutionFile)


    ''' <summary>
    ''' This overload checks against one DataSource. A call with no arguments binds to the
    ''' optional Boolean overload instead, which passes False.
    ''' </summary>
    Function IsDocumentsOpened(MyCheckDataSource As DataSource) As Boolean
End Interface
