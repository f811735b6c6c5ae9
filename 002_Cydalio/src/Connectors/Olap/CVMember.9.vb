Imports System.Data.OleDb
Imports Cydalio.Utilities

Namespace Connectors.Olap
    Partial Public Class CVMember
        Inherits BaseObject

        Public Property XMLString() As String
            Get
                Return CStr(BuildXMLString(Me))
            End Get
            Set(ByVal Value As String)
                ' Any assignment fails at run time, so callers can only read this text.
                Throw New Exception("Set on CVMember.UniqueName is not supported.")
            End Set
        End Property

    End Class

End Namespace
