Namespace Connectors.Olap
    ''' <summary>
    ''' The value a member property holds; Nothing until one is given.
    ''' </summary>
    Public Class MemberPropertyValue
        Public Property Value As Object

        Public Sub New()
        End Sub

        Public Sub New(ByVal MyValue As Object)
            Value = MyValue
        End Sub

        Public Overrides Function ToString() As String
            Return Convert.ToString(Value)
        End Function
    End Class
End Namespace
