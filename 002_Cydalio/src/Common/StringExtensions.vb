Imports System.Runtime.CompilerServices

''' <summary>
''' String helpers the MDX builders call on a string in progress.
''' </summary>
Public Module StringExtensions

    ''' <summary>
    ''' Returns the string with the parts appended in order, as the builders reassign it.
    ''' </summary>
    <Extension()>
    Public Function AppendString(ByVal MyString As String, ByVal ParamArray MyParts() As String) As String
        Return MyString & String.Concat(MyParts)
    End Function

End Module
