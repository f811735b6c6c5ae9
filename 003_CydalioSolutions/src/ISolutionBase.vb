' Common identity for solution items: a read-only ID, an editable name and description, the owning
' SolutionClient and a validity flag.
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Connectors

Public Interface ISolutionBase

    ReadOnly Property ID As String
    Property Name As String
    Property Description As String
    ReadOnly Property SolutionClient As SolutionClient
    ReadOnly Property IsValid As Boolean

End Interface
