''' <summary>
''' The name a saved file keeps an enumeration value under: the first name the enumeration
''' declares for it. Several enumerations also hold other names for the same value, the names
''' their callers use, and ToString may answer any of them (Pivot as PivotTable, MDXQuery as
''' Pivot, OperatorLess as IsLessThan), so the files would be written and read under the alias.
''' </summary>
Public Module EnumNames

    Public Function DeclaredName(ByVal MyValue As [Enum]) As String
        For Each MyField As Reflection.FieldInfo In MyValue.GetType().GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
            If MyField.GetValue(Nothing).Equals(MyValue) Then Return MyField.Name
        Next
        Return MyValue.ToString
    End Function

End Module
