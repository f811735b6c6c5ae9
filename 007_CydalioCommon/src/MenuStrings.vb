''' <summary>
''' The captions of the edit commands that the explorers' context menus share.
''' </summary>
Public Module MenuStrings
    Public Const strCut As String = "Cut"
    Public Const strCopy As String = "Copy"
    Public Const strPaste As String = "Paste"
    Public Const strDelete As String = "Delete"
    Public Const strProperties As String = "Properties"
End Module
