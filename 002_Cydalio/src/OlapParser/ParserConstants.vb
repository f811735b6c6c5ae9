' Builds pipe-delimited MDX text fragments for the Parser class from its parsed hierarchies.
' ExtractParserMemberProperties collects requested member property names that exist on a level of
' a non-measure hierarchy. It then stores them as a clause. The With-set getters assemble a named
' SET definition from a per-axis identifier and the set expression, filling their backing fields
' on first read and reusing them while they stay non-empty.
Imports System.Runtime.CompilerServices
Namespace OlapParser
Partial Public Class Parser

    ''' <summary>
    ''' Rebuilds the property clause on every call. It starts empty and stays empty when there are
    ''' no hierarchies or none of them offers a requested property.
    ''' </summary>
    ' True when the text is empty, or, given a second text, when both are the same ignoring case.
    Private Shared Function StrTextCompare(ByVal MyText As String, Optional ByVal MyCompare As String = "") As Boolean
        Return String.Equals(If(MyText, String.Empty), MyCompare, StringComparison.OrdinalIgnoreCase)
    End Function

    ' Appends a field and its separator to the text.
    Private Shared Function StrConcatFlds(ByVal MyText As String, ByVal MyField As String, ByVal MySeparator As String) As String
        Return MyText & MyField & MySeparator
    End Function

    ''' <summary>
    ''' The result goes to mvarMemberPropertyClause, which is reset first so a previous run never
    ''' leaks through. Names are gathered into a CPStrings list and then joined, so names A and B
    ''' give "A|,B||,MEMBER_CAPTION,MEMBER_UNIQUE_NAME |".
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> Private Sub ExtractParserMemberProperties()
        Dim setString As Cydalio.Common.Strings.CPStrings
        Dim setLevel As Cydalio.Connectors.Olap.Level
        Dim setLevelName As String
        Dim setExit As Boolean
        Dim setHasProperties As Boolean
        Dim setFound As Boolean
        mvarMemberPropertyClause = String.Empty
        ' A missing or empty hierarchy list leaves the clause empty.
        setExit = (mvarParserHierarchies Is Nothing)
        If setExit Then Exit Sub
        setExit = (mvarParserHierarchies.Count <= 0)
        If setExit Then Exit Sub
        setString = New Cydalio.Common.Strings.CPStrings
        For Each setHierarchy As ParserHierarchy In mvarParserHierarchies
            ' setExit is true here for hierarchies that are not measure hierarchies, and only
            ' those contribute properties.
            setExit = (Not setHierarchy.Hierarchy.IsMeasureHierarchy)
            If setExit Then
                setHasProperties = (setHierarchy.ParserMemberProperties.Count > 0)
                If setHasProperties Then
                    For Each setProperty As ParserMemberProperty In setHierarchy.ParserMemberProperties
                        For Each setLevel In setHierarchy.Hierarchy.Levels
                            ' The Count check runs first, so the name lookup is skipped on levels
                            ' without properties. A name is added once for every level that
                            ' carries it.
                            setFound = (setLevel.LevelProperties.Count > 0 AndAlso setLevel.LevelProperties(setProperty.Name) IsNot Nothing)
                            If setFound Then setString.Add(setProperty.Name)
                        Next setLevel
                    Next setProperty
                End If
            End If
        Next setHierarchy
        ' Blank names are dropped in the join below, so a list holding only blank names leaves the
        ' clause empty and nothing is appended.
        setFound = (setString.Count > 0)
        If setFound Then
            For Each setLevelName In setString
                setHasProperties = (Not StrTextCompare(setLevelName))
                If setHasProperties Then
                    setExit = (Not StrTextCompare(mvarMemberPropertyClause))
                    ' A comma goes before every name except the first, and each name is followed
                    ' by "|".
                    If setExit Then mvarMemberPropertyClause = mvarMemberPropertyClause & ","
                    mvarMemberPropertyClause = StrConcatFlds(mvarMemberPropertyClause, setLevelName, "|")
                End If
            Next setLevelName
            setFound = (Not StrTextCompare(mvarMemberPropertyClause))
            If setFound Then
                ' The comparison ignores case. When it differs, the two standard fields are
                ' appended between pipes, with a space before the last pipe.
                setHasProperties = (Not StrTextCompare(mvarMemberPropertyClause, ",MEMBER_CAPTION,MEMBER_UNIQUE_NAME")) 'don't include the caption field twice
                If setHasProperties Then
                    mvarMemberPropertyClause = mvarMemberPropertyClause & "|"
                    mvarMemberPropertyClause = mvarMemberPropertyClause & ",MEMBER_CAPTION,MEMBER_UNIQUE_NAME "
                    mvarMemberPropertyClause = mvarMemberPropertyClause & "|"
                End If
            End If
        End If
    End Sub

    Public ReadOnly Property InsertProperties As Cydalio.Olap.Data.PivotProperties
        <MethodImpl(MethodImplOptions.NoInlining)> Get
            Dim setExit As Boolean
            setExit = (mvarInsertProperties Is Nothing)
            ' The object is created on first read and the same instance is returned afterwards, so
            ' callers can fill it without assigning it back.
            If setExit Then mvarInsertProperties = New Cydalio.Olap.Data.PivotProperties
            Return mvarInsertProperties
        End Get
    End Property

    Public ReadOnly Property WithSetUniqueName As String
        <MethodImpl(MethodImplOptions.NoInlining)> Get
            Dim setExit As Boolean
            setExit = StrTextCompare(mvarWithSetUniqueName)
            If setExit Then
                mvarWithSetUniqueName = String.Empty
                ' Only the Columns and Rows axes get a fixed bracketed identifier. For any other
                ' axis the field stays empty, so this Select runs again on every read.
                Select Case mvarPivotAxisIndex
                    Case Cydalio.Olap.Data.PivotAxisIndex.Columns : mvarWithSetUniqueName = _
                        "[MSC37C92FA-DFD7-4583-983C-58ECF2891FB]"
                    Case Cydalio.Olap.Data.PivotAxisIndex.Rows : mvarWithSetUniqueName = _
                        "[MSR0711B00-B6BD-42EF-8069-144E9162DD0]"
                End Select
            End If
            Return mvarWithSetUniqueName
        End Get
    End Property

    Public ReadOnly Property WithSetTotal As String
        <MethodImpl(MethodImplOptions.NoInlining)> Get
            Dim setExit As Boolean
            ' The value is built once. Because it always starts with "SET|" it is never empty
            ' again, so later changes to the axis or expression are not picked up.
            setExit = StrTextCompare(mvarWithSetTotal)
            If setExit Then
                mvarWithSetTotal = String.Empty
                ' With name N and expression E the result is "SET|N|AS|'|E|'|", with the quotes
                ' wrapping the expression.
                mvarWithSetTotal = mvarWithSetTotal & "SET|"
                mvarWithSetTotal = StrConcatFlds(mvarWithSetTotal, WithSetUniqueName, "|")
                mvarWithSetTotal = mvarWithSetTotal & "AS|"
                mvarWithSetTotal = mvarWithSetTotal & "'|"
                mvarWithSetTotal = _
                StrConcatFlds(mvarWithSetTotal, SetExpression, "|")
                mvarWithSetTotal = mvarWithSetTotal & "'|"
            End If
            WithSetTotal = mvarWithSetTotal
        End Get
    End Property

    Public ReadOnly Property SetExpression As String
        <MethodImpl(MethodImplOptions.NoInlining)> Get
            Dim setToExit As Boolean
            setToExit = StrTextCompare(mvarSetExpression)
            ' Nothing becomes an empty string, so readers such as WithSetTotal always get a
            ' string.
            If setToExit Then mvarSetExpression = String.Empty
            SetExpression = mvarSetExpression
        End Get
    End Property

End Class
End Namespace
