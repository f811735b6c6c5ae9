' Holds one member's descriptive fields and converts them to and from a single pipe-delimited text
' record. BuildString writes each field as a two-letter tag, a colon, the value and a trailing
' '|'. ParseString reads that same layout back, so a string built by one instance can restore
' another. Clone gives a field-by-field copy.
Imports Cydalio.Olap.Data
Imports System.Text
Imports System.Xml
Imports Microsoft.VisualBasic.Strings

Namespace Olap.Data
<Serializable()> _
    Public Class StaticMember
        Implements IStaticMember

        ''' <summary>
        ''' A fresh member has TP set to "CSM", every other text empty and both numbers zero.
        ''' ParseString overwrites only the tags it finds, so these defaults survive for tags a
        ''' string lacks.
        ''' </summary>
        Public Sub New()
            TP = "CSM"
            CP = String.Empty
            UN = String.Empty
            LN = String.Empty
            LD = 0
            CC = 0
        End Sub

        Public TP As String
        Public CP As String
        Public UN As String
        Public LN As String
        Public LD As Integer
        Public CC As Integer

        Public Function Clone() As StaticMember
            Dim MyStaticMember As New StaticMember
            MyStaticMember.TP = Me.TP
            MyStaticMember.CP = Me.CP
            MyStaticMember.UN = Me.UN
            MyStaticMember.LN = Me.LN
            MyStaticMember.LD = Me.LD
            MyStaticMember.CC = Me.CC

            Return MyStaticMember
        End Function

        ''' <summary>
        ''' With TP "CSM", UN "A", LD 2 and the rest at their defaults this gives
        ''' "TP:CSM|CP:|UN:A|LN:|LD:2|CC:0|". A value that itself contains '|' would be split apart
        ''' when parsed back.
        ''' </summary>
        Public Function BuildString() As String Implements IStaticMember.BuildString
            Dim MyStringbuilder As New StringBuilder(String.Empty)
            MyStringbuilder.Append("TP:" & TP & "|")
            MyStringbuilder.Append("CP:" & CP & "|")
            MyStringbuilder.Append("UN:" & UN & "|")
            MyStringbuilder.Append("LN:" & LN & "|")
            MyStringbuilder.Append("LD:" & LD.ToString & "|")
            MyStringbuilder.Append("CC:" & CC.ToString & "|")
            BuildString = MyStringbuilder.ToString

        End Function

        ''' <summary>
        ''' Updates fields in place rather than building a new member; a Nothing or empty input
        ''' leaves every field unchanged.
        ''' </summary>
        Public Sub ParseString(ByVal MyString As String) Implements IStaticMember.ParseString
            Dim MyPhase As String
            Dim MyArray As String()
            Dim IsEmpty As Boolean

            IsEmpty = String.IsNullOrEmpty(MyString)

            If IsEmpty = True Then
                Exit Sub
            End If
            ' The trailing '|' from BuildString yields an empty final piece, which the empty check
            ' below skips. Pieces whose tag matches no case are ignored.
            MyArray = MyString.Split(CChar("|"))
            If MyArray Is Nothing Then
                Exit Sub
            End If
            If MyArray.Length <= 0 Then
                Exit Sub
            End If

            For Each MyPhase In MyArray
                If String.IsNullOrEmpty(MyPhase) = False Then
                    Select Case True
                        Case MyPhase.StartsWith("TP:")
                            ' Mid is 1-based, so starting at 4 skips the three-character tag, and
                            ' a length equal to the whole piece takes all that remains: "UN:A"
                            ' gives "A".
                            TP = CStr(Mid(MyPhase, Len("TP:") + 1, Len(MyPhase)))
                        Case MyPhase.StartsWith("CP:")
                            CP = CStr(Mid(MyPhase, Len("CP:") + 1, Len(MyPhase)))
                        Case MyPhase.StartsWith("UN:")
                            UN = CStr(Mid(MyPhase, Len("UN:") + 1, Len(MyPhase)))
                        Case MyPhase.StartsWith("LN:")
                            LN = CStr(Mid(MyPhase, Len("LN:") + 1, Len(MyPhase)))
                        Case MyPhase.StartsWith("LD:")
                            ' XmlConvert.ToInt32 throws a FormatException for text that is not an
                            ' integer, such as the empty value left by a bare "LD:" piece.
                            LD = XmlConvert.ToInt32(Mid(MyPhase, Len("LD:") + 1, Len(MyPhase)))
                        Case MyPhase.StartsWith("CC:")
                            CC = XmlConvert.ToInt32(Mid(MyPhase, Len("CC:") + 1, Len(MyPhase)))
                    End Select
                End If
            Next
        End Sub

    End Class

End Namespace
