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

    ''' <summary>
    ''' Returns at most MyLength characters, cut before a <br/> tag that the cut would split, as the
    ''' tooltips shorten an expression.
    ''' </summary>
    <Extension()>
    Public Function CutBeforeTag(ByVal MyString As String, ByVal MyLength As Integer) As String
        Dim MyCut As Integer = Math.Min(MyLength, MyString.Length)
        Dim MyTagStart As Integer = MyString.IndexOf("<br/>", Math.Max(0, MyCut - 4), StringComparison.Ordinal)
        If MyTagStart >= 0 AndAlso MyTagStart < MyCut Then MyCut = MyTagStart
        Return MyString.Substring(0, MyCut)
    End Function

End Module
