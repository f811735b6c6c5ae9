Namespace Connectors.Olap
Partial Public Class LevelSearch

#Region "Constructor"

    ' '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 
    ' Constructor for LevelSearch class
    ' ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 

    Public Sub New()
        ' Passes this instance so the shared setup runs during construction.
        InitializeLevelSearch(Me)
    End Sub

#End Region

End Class
End Namespace
