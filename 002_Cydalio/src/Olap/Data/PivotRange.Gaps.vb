Namespace Olap.Data
    ' The values of the cells a range covers (their descriptive statistics, or the values
    ' themselves), which 011's main window shows in its status bar when a range of the pivot table
    ' is selected; Tag holds the header's member property, so this is a member of its own.
    Partial Public Class PivotRange

        Private mvarData As Object
        Public Property Data() As Object
            Get
                Return mvarData
            End Get
            Set(ByVal Value As Object)
                mvarData = Value
            End Set
        End Property

    End Class
End Namespace
