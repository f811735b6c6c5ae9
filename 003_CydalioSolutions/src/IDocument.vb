''' <summary>
''' Contract for a document that saves itself and reports success as a Boolean.
''' </summary>
Public Interface IDocument

    Function SaveDocument() As Boolean

End Interface
