''' <summary>
''' Marks a solution folder as either the root or a child.
''' </summary>
Public Enum SolutionFolderType
    Root
    Child
End Enum
