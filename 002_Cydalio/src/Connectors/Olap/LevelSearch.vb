Namespace Connectors.Olap
Partial Public Class LevelSearch

#Region "Constructor"

    ' '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 
    ' Constructor for LevelSearch class
    ' ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 

    Public Sub New()
    End Sub

#End Region

End Class
End Namespace
