' Holds a pivot member's values in public fields and renders them as one pipe-delimited line of
' KEY:value pairs. When the nested StaticMember is set, its fields are appended under the same
' keys with an _SM suffix. ParseString leaves the object unchanged.
Imports Cydalio.Olap.DataTypes
Imports Cydalio.Olap.Properties

Namespace Olap.Data

    <Serializable> _
    Public Class StaticPivotMember
        Implements IStaticMember

        Public TP As String

        Public CP As String
        Public UN As String
        Public LN As String
        Public LD As Integer
        Public CC As Integer
        Public StaticMember As StaticMember

        ''' <summary>
        ''' Starts with TP set to "SPM" and every other field empty or zero, so a fresh instance
        ''' builds "TP:SPM|CP:|UN:|LN:|LD:0|CC:0|".
        ''' </summary>
        Sub New()
            TP = "SPM"
            CP = String.Empty
            UN = String.Empty
            LN = String.Empty
            LD = 0
            CC = 0
            StaticMember = Nothing
        End Sub

        Public Function BuildString() As String Implements IStaticMember.BuildString
            Dim MyString As String
            Dim MyStringBuilder As System.Text.StringBuilder
            Dim HasStaticMember As Boolean
            MyStringBuilder = New System.Text.StringBuilder(String.Empty)
            ' Each field becomes KEY:value followed by a pipe, in fixed order; a string field left
            ' as Nothing concatenates as an empty value.
            MyStringBuilder.Append("TP:" + TP + "|")
            MyStringBuilder.Append("CP:" + CP + "|")
            MyStringBuilder.Append("UN:" + UN + "|")
            MyStringBuilder.Append("LN:" + LN + "|")
            MyStringBuilder.Append("LD:" + LD.ToString() + "|")
            MyStringBuilder.Append("CC:" + CC.ToString() + "|")
            ' The nested block is written only when StaticMember is set, so without one its six
            ' _SM pairs are left out entirely rather than written empty.
            HasStaticMember = Not (StaticMember Is Nothing)
            If HasStaticMember Then
                MyStringBuilder.Append("TP_SM:" + StaticMember.TP + "|")
                MyStringBuilder.Append("CP_SM:" + StaticMember.CP + "|")
                MyStringBuilder.Append("UN_SM:" + StaticMember.UN + "|")
                MyStringBuilder.Append("LN_SM:" + StaticMember.LN + "|")
                MyStringBuilder.Append("LD_SM:" + StaticMember.LD.ToString() + "|")
                MyStringBuilder.Append("CC_SM:" + StaticMember.CC.ToString() + "|")
            End If
            MyString = MyStringBuilder.ToString()
            Return MyString
        End Function

        Public Sub ParseString(ByVal MyString As String) Implements IStaticMember.ParseString
            'Not implemented for this class.

        End Sub
    End Class


End Namespace
