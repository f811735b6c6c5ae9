' Holds StaticAxis objects, each stamped by Add with its list position, and copies the list by
' cloning every axis in order.
Option Strict On
Namespace Olap.Data
    Public Class StaticAxes
        Inherits List(Of Data.StaticAxis)
        Public Overloads Sub Add(ByRef MyStaticAxis As Data.StaticAxis)
            ' Count is read before insertion, so the first axis gets 0 and the second gets 1.
            MyStaticAxis.Index = Me.Count
            Insert(Me.Count, MyStaticAxis)
        End Sub
        Public Function Clone() As StaticAxes
            Dim toReturn As StaticAxes = Nothing
            With Me
                toReturn = New StaticAxes
                For Each axis As Data.StaticAxis In Me
                    toReturn.Add(DirectCast(axis.Clone(), Data.StaticAxis))
                Next
            End With
            Return toReturn
        End Function
    End Class
End Namespace
