' Turns text into a member of SANodeTypeEnum or SALevelTypeEnum by comparing it, ignoring case,
' with each member name. Empty, Nothing or unmatched text maps to the enum's None member.
Namespace BIAnalysis.Segmentation
    Public Class SACommon
        Public Shared Function GetSANodeTypeEnumString(ByVal MyInnerText As String) As SANodeTypeEnum
            If Not String.IsNullOrEmpty(MyInnerText) Then
                ' Names come back in the enum's own order, so the first member matching ignoring
                ' case wins.
                Dim SANodeTypeEnumNames As String() = [Enum].GetNames(GetType(SANodeTypeEnum))
                For Each nm As String In SANodeTypeEnumNames
                    If MyInnerText.ToUpper.Equals(nm.ToUpper) Then
                        ' Parse is given the matched member name rather than the input text, so
                        ' the exact-case lookup succeeds. For example, "nOnE" is parsed as "None".
                        Return CType([Enum].Parse(GetType(SANodeTypeEnum), nm), SANodeTypeEnum)
                    End If
                Next
            End If
            Return SANodeTypeEnum.None
        End Function

        ''' <summary>
        ''' Same name matching as GetSANodeTypeEnumString, applied to SALevelTypeEnum.
        ''' </summary>
        Public Shared Function GetSALevelTypeEnumString(ByVal MyInnerText As String) As SALevelTypeEnum
            If Not String.IsNullOrEmpty(MyInnerText) Then
                Dim SALevelTypeEnumNames As String() = [Enum].GetNames(GetType(SALevelTypeEnum))
                For Each nm As String In SALevelTypeEnumNames
                    If MyInnerText.ToUpper.Equals(nm.ToUpper) Then
                        Return CType([Enum].Parse(GetType(SALevelTypeEnum), nm), SALevelTypeEnum)
                    End If
                Next
            End If
            Return SALevelTypeEnum.None
        End Function

    End Class
End Namespace
