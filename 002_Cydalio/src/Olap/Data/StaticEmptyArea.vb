' Marks an empty area as a serializable static member whose text form carries only its type tag.
Option Strict On
Namespace Olap.Data
    <Serializable()> _
    Public Class StaticEmptyArea
        Implements IStaticMember
        Public TP As String
        Public Sub New()
            MyBase.New()
            TP = "SEA"
        End Sub
        ''' <summary>
        ''' With the default tag this yields "TP:SEA|", the same key:value| layout that
        ''' StaticHierarchy writes.
        ''' </summary>
        Public Function BuildString() As String Implements IStaticMember.BuildString
            Dim toReturn As String
            Dim sB As New System.Text.StringBuilder(String.Empty)
            If True Then
                sB.Append("TP:" & TP & "|")
            End If
            toReturn = sB.ToString
            Return toReturn
        End Function

        Public Sub ParseString(ByVal MyString As String) Implements IStaticMember.ParseString

        End Sub
    End Class
End Namespace
