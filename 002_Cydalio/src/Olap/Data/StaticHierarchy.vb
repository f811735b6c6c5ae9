' Describes one static hierarchy as four public text fields plus a lazily created collection of
' static levels, and converts it to and from a flat text form. BuildString writes the fields in
' the fixed order TP, CP, DN, UN as key:value pairs that each end in a bar, and ParseString reads
' that form back into the same fields. Clone copies both the fields and the levels, but the text
' form carries no levels.
Option Strict On
Namespace Olap.Data
    <Serializable()> _
    Public Class StaticHierarchy
        Implements IStaticMember
        Public TP As String
        Public CP As String
        Public DN As String
        Public UN As String
        Private mvarStaticLevels As StaticLevels
        Public Sub New()
            MyBase.New()
            TP = "SH"
            CP = String.Empty
            DN = String.Empty
            UN = String.Empty
        End Sub
        ''' <summary>
        ''' Levels are cloned only when present; an empty or never-read collection leaves the copy's
        ''' field Nothing until its StaticLevels property creates one.
        ''' </summary>
        Public Function Clone() As StaticHierarchy
            Dim toReturn As New StaticHierarchy
            With Me
                toReturn.TP = Me.TP
                toReturn.CP = Me.CP
                toReturn.UN = Me.UN
                toReturn.DN = Me.DN
                Dim hasStaticLevels As Boolean = Me.StaticLevels.Count > 0
                If hasStaticLevels Then
                    toReturn.mvarStaticLevels = DirectCast(Me.StaticLevels.Clone, StaticLevels)
                End If
            End With
            Return toReturn
        End Function
        ''' <summary>
        ''' For example, TP "SH", CP "c", DN "d" and UN "u" give "TP:SH|CP:c|DN:d|UN:u|", and an
        ''' empty field still writes its key.
        ''' </summary>
        Public Function BuildString() As String Implements IStaticMember.BuildString
            Dim toReturn As String
            Dim sB As New System.Text.StringBuilder(String.Empty)
            If True Then
                sB.Append("TP:" & Me.TP & "|")
            End If
            If True Then
                sB.Append("CP:" & Me.CP & "|")
            End If
            If True Then
                sB.Append("DN:" & Me.DN & "|")
            End If
            If True Then
                sB.Append("UN:" & Me.UN & "|")
            End If
            toReturn = sB.ToString
            Return toReturn
        End Function
        Public Sub ParseString(ByVal MyString As String) Implements IStaticMember.ParseString
            Dim twoParts() As String = Nothing
            Dim amDn As String
            Dim index As Integer
            Dim allParts() As String
            If String.IsNullOrEmpty(MyString) Then
                Return
            End If
            ' Splits on the bar that BuildString writes; the trailing bar yields an empty last
            ' part, which is skipped below.
            twoParts = MyString.Split(Chr(124))
            If twoParts Is Nothing Then
                Return
            End If
            If twoParts.Length <= 0 Then
                Return
            End If
            allParts = twoParts
            index = 0
            Do While index < allParts.Length
                amDn = allParts(index)
                If Not String.IsNullOrEmpty(amDn) Then
                    ' Select Case True takes the first prefix that matches; parts with any other
                    ' prefix are ignored, and fields absent from the text keep their current
                    ' values.
                    Select Case True
                        Case amDn.StartsWith("TP:")
                            ' Mid from position 4 to the end drops the three-character key, so
                            ' "TP:SH" sets TP to "SH".
                            Me.TP = Mid(amDn, Len("TP:") + 1, Len(amDn))
                        Case amDn.StartsWith("CP:")
                            Me.CP = Mid(amDn, Len("CP:") + 1, Len(amDn))
                        Case amDn.StartsWith("DN:")
                            Me.DN = Mid(amDn, Len("DN:") + 1, Len(amDn))
                        Case amDn.StartsWith("UN:")
                            Me.UN = Mid(amDn, Len("UN:") + 1, Len(amDn))
                    End Select
                End If
                index = index + 1
            Loop
        End Sub

        Public ReadOnly Property StaticLevels() As StaticLevels
            Get
                If mvarStaticLevels Is Nothing Then
                    mvarStaticLevels = New StaticLevels
                End If
                Return mvarStaticLevels
            End Get
        End Property
    End Class
End Namespace
