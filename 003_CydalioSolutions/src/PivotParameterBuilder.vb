''' <summary>
''' Turns text, such as an element's inner text, into values of five pivot parameter enums, with one
''' shared function per enum and the same steps in each. A function takes the enum's member names
''' from System.Enum.GetNames and compares each, upper-cased, with the upper-cased input. On the
''' first match it parses that name back into the enum and jumps past the default. Null, empty or
''' unmatched input falls through to a fixed default: ParamString, ParamItemStringExpression,
''' ParamSubstituteSingle, ParamDefaultNone or ParamAvailableNone. For example, "paramstring"
''' matches ParamString, while "1" returns the default, because only names are compared.
''' </summary>
Public Class PivotParameterBuilder

    Public Shared Function GetPivotParameterTypeString(ByVal MyInnerText As String) As PivotParameterTypeEnum

        Dim result As PivotParameterTypeEnum
        Dim pivotParameterTypeStrings() As String
        Dim myIterate As String

        If Not String.IsNullOrEmpty(MyInnerText) Then

            pivotParameterTypeStrings = System.Enum.GetNames(GetType(PivotParameterTypeEnum))

            For Each myIterate In pivotParameterTypeStrings

                If MyInnerText.ToUpper.Equals(myIterate.ToUpper) Then

                    result = CType(System.Enum.Parse(GetType(PivotParameterTypeEnum), myIterate), PivotParameterTypeEnum)
                    GoTo exitfor

                End If

            Next

        End If

        result = PivotParameterTypeEnum.ParamString
exitfor:
        Return result

    End Function

    Public Shared Function GetPivotParameterItemString(ByVal MyInnerText As String) As PivotParameterItemEnum

        Dim result As PivotParameterItemEnum
        Dim pivotParameterItemStrings() As String
        Dim myIterate As String

        If Not String.IsNullOrEmpty(MyInnerText) Then

            pivotParameterItemStrings = System.Enum.GetNames(GetType(PivotParameterItemEnum))

            For Each myIterate In pivotParameterItemStrings

                If MyInnerText.ToUpper.Equals(myIterate.ToUpper) Then

                    result = CType(System.Enum.Parse(GetType(PivotParameterItemEnum), myIterate), PivotParameterItemEnum)
                    GoTo exitfor

                End If

            Next

        End If

        result = PivotParameterItemEnum.ParamItemStringExpression
exitfor:
        Return result

    End Function

    Public Shared Function GetPivotParameterSubstituteString(ByVal MyInnerText As String) As PivotParameterSubstituteEnum

        Dim result As PivotParameterSubstituteEnum
        Dim pivotParameterSubstituteStrings() As String
        Dim myIterate As String

        If Not String.IsNullOrEmpty(MyInnerText) Then

            pivotParameterSubstituteStrings = System.Enum.GetNames(GetType(PivotParameterSubstituteEnum))

            For Each myIterate In pivotParameterSubstituteStrings

                If MyInnerText.ToUpper.Equals(myIterate.ToUpper) Then

                    result = CType(System.Enum.Parse(GetType(PivotParameterSubstituteEnum), myIterate), PivotParameterSubstituteEnum)
                    GoTo exitfor

                End If

            Next

        End If

        result = PivotParameterSubstituteEnum.ParamSubstituteSingle
exitfor:
        Return result

    End Function

    Public Shared Function GetPivotParameterDefaultString(ByVal MyInnerText As String) As PivotParameterDefaultEnum

        Dim result As PivotParameterDefaultEnum
        Dim pivotParameterDefaultStrings() As String
        Dim myIterate As String

        If Not String.IsNullOrEmpty(MyInnerText) Then

            pivotParameterDefaultStrings = System.Enum.GetNames(GetType(PivotParameterDefaultEnum))

            For Each myIterate In pivotParameterDefaultStrings

                If MyInnerText.ToUpper.Equals(myIterate.ToUpper) Then

                    result = CType(System.Enum.Parse(GetType(PivotParameterDefaultEnum), myIterate), PivotParameterDefaultEnum)
                    GoTo exitfor

                End If

            Next

        End If

        result = PivotParameterDefaultEnum.ParamDefaultNone
exitfor:
        Return result

    End Function

    Public Shared Function GetPivotParameterAvailableString(ByVal MyInnerText As String) As PivotParameterAvailableEnum

        Dim result As PivotParameterAvailableEnum
        Dim pivotParameterAvailableStrings() As String
        Dim myIterate As String

        If Not String.IsNullOrEmpty(MyInnerText) Then

            pivotParameterAvailableStrings = System.Enum.GetNames(GetType(PivotParameterAvailableEnum))

            For Each myIterate In pivotParameterAvailableStrings

                If MyInnerText.ToUpper.Equals(myIterate.ToUpper) Then

                    result = CType(System.Enum.Parse(GetType(PivotParameterAvailableEnum), myIterate), PivotParameterAvailableEnum)
                    GoTo exitfor

                End If

            Next

        End If

        result = PivotParameterAvailableEnum.ParamAvailableNone
exitfor:
        Return result
    End Function

End Class
