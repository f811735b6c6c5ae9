' Builds a member's XML string by choosing the GetXMLString overload that fits the runtime type of
' its Owner; the string is rebuilt on each read.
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
                ' Any assignment raises an exception, so callers can only read this value.
                Throw New Exception("Set on CVMember.UniqueName is not supported.")
            End Set
        End Property

        ' Hands on to the GetXMLString overload for the kind of owner this member stands for.
        Private Function BuildXMLString(ByVal MyMember As CVMember) As String
            ' Cases are tested from top to bottom, and the first TypeOf match wins.
            Select Case True
                Case TypeOf MyMember.Owner Is Hierarchy : Return GetXMLString(CType(MyMember.Owner, Hierarchy))
                Case TypeOf MyMember.Owner Is Level : Return GetXMLString(CType(MyMember.Owner, Level))
                Case TypeOf MyMember.Owner Is Member : Return GetXMLString(CType(MyMember.Owner, Member))
                Case TypeOf MyMember.Owner Is CVRangeMember : Return GetXMLString(CType(MyMember.Owner, CVRangeMember))
                ' An owner of none of these types, including Nothing, gives an empty string rather
                ' than an error.
                Case Else : Return String.Empty
            End Select
        End Function

    End Class

End Namespace
