' Builds the delimited text pieces of an MDX query from the pivot's stored filters, its axes and a
' list of dimension properties. The filter names come from PivotFilters, reached through
' IncludeFilterNames. GetWhereClause joins the names for one hierarchy, and GetWhereMdxCommand
' joins them for all hierarchies. GetDimensionPropertyClause keeps only the properties that belong
' to the given hierarchies. ExtractDistinctHierarchies refills the shared DistinctHierarchies list
' from the row axis, the column axis and the filters. Each piece is joined with a "|" marker, and
' the builders return an empty string when there is nothing to add.
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors.Olap

Namespace Olap.Data
Partial Public Class PivotData
    Implements IPivotData


#Region " Properties "

    Public ReadOnly Property DistinctHierarchies As CVStrings
        Get
            ' The list is created on first read, so callers such as ExtractDistinctHierarchies can
            ' call Clear and Add without a null check.
            If mvarDistinctHierarchies Is Nothing Then
                mvarDistinctHierarchies = New CVStrings
            End If
            Return mvarDistinctHierarchies
        End Get
    End Property

#End Region   'Properties

#Region " Methods "

#Region " Private Methods "

    ' The unique names of the stored filters, which the WHERE clause takes.
    Private ReadOnly Property IncludeFilterNames As List(Of String)
        Get
            ' The list is rebuilt from PivotFilters on every read, so it reflects the filters as
            ' they are at the time of the call.
            Return Me.PivotFilters.Select(Function(f) f.UniqueName).ToList()
        End Get
    End Property

    Private Function GetWhereClause(ByRef MyHierarchy As Hierarchy) As String
        '*******************************************************************************
        'Purpose:      Build Where portion of query from rowfilters
        'Inputs:       MyHierarchy            Name of particular Field for which
        '                                     we retrieving the filter value
        'Returns:      String                 Where Statement
        '**************************************************************************************************************

        Dim WHEREString As String = ""

        If Me.PivotFilters.Count > 0 Then
            For Each Filter As PivotFilter In Me.PivotFilters
                ''Build where clause where field is in filter and filters is either=or'd or between 
                If Filter.Heirarchy.UniqueName = MyHierarchy.UniqueName AndAlso Me.IncludeFilterNames.Contains(Filter.UniqueName) Then
                    If WHEREString <> "" Then
                        'Add Or to WHERE clause
                        WHEREString &= " ,|"
                    End If
                    WHEREString &= Filter.UniqueName
                End If
            Next

            ' Both branches return the same variable, so the result is empty when there are no
            ' filters or none match.
            Return WHEREString
        Else
            Return WHEREString
        End If

    End Function

    Private Function GetDimensionPropertyClause(ByVal MyDimensionPropertiesString As String, ByRef MyHeirarchies As CPStrings, Optional ByVal MyIncludeString As String = "") As String
        '*******************************************************************************
        'Purpose:      Build Dimension Properties portion of query
        'Inputs:       MyDimensionPropertiesString   Comma separated dimension properties
        '              MyHeirarchies                 List of heirarchies for values
        '              MyIncludeString               Optionnal qulaifiers to add to
        'Returns:      String                        Dimension Properties Statement
        '**************************************************************************************************************

        Dim SplitArray() As String
        Dim i As Integer
        Dim X As Integer
        Dim DimensionProperties As New CPStrings
        Dim DimensionPropertyClause As String = ""
        Dim SelectedDimensions As New CPStrings


        ' Any missing input gives an empty clause, so a caller can append the result without
        ' checking it.
        If MyDimensionPropertiesString Is Nothing Then
            Return DimensionPropertyClause
        ElseIf MyDimensionPropertiesString = "" Then
            Return DimensionPropertyClause
        End If

        If MyHeirarchies Is Nothing Then
            Return DimensionPropertyClause
        ElseIf MyHeirarchies.Count = 0 Then
            Return DimensionPropertyClause
        End If


        SplitArray = MyDimensionPropertiesString.Split(","c)


        If SplitArray Is Nothing Then
            Return DimensionPropertyClause
        ElseIf SplitArray.Length <= 0 Then
            Return DimensionPropertyClause
        End If

        For i = SplitArray.GetLowerBound(0) To SplitArray.GetUpperBound(0)
            ' The test runs before Trim, so an empty piece between two commas is dropped here.
            If SplitArray(i) <> "" Then
                DimensionProperties.Add(Trim(SplitArray(i)))
            End If
        Next

        If DimensionProperties.Count <= 0 Then
            Return DimensionPropertyClause
        End If

        For i = 0 To MyHeirarchies.Count - 1
            For X = 0 To DimensionProperties.Count - 1
                ' InStr returning 1 means the property text begins with the hierarchy name,
                ' ignoring case. For example, "[Date].Year" is selected for hierarchy "[Date]".
                If InStr(DimensionProperties(X), MyHeirarchies(i), CompareMethod.Text) = 1 Then
                    ' The outer loop runs over hierarchies, so the output is ordered by hierarchy
                    ' and then by property. A property that starts with two of the hierarchy names
                    ' is added once for each.
                    SelectedDimensions.Add(DimensionProperties(X))
                End If
            Next
        Next

        If SelectedDimensions.Count <= 0 Then
            Return DimensionPropertyClause
        End If

        DimensionPropertyClause = ""

        For i = 0 To SelectedDimensions.Count - 1
            If DimensionPropertyClause <> "" Then
                DimensionPropertyClause &= ",|"
            End If
            DimensionPropertyClause &= SelectedDimensions(i)
        Next

        If DimensionPropertyClause <> "" Then
            ' For example, the properties "[Date].Year, [Product].Name" with hierarchies
            ' {"[Date]"} give "DIMENSION PROPERTIES|[Date].Year|".
            DimensionPropertyClause = "DIMENSION PROPERTIES|" & DimensionPropertyClause & "|"
            ' The include string is appended only when at least one property was selected, so it
            ' never stands alone.
            If MyIncludeString <> "" Then
                DimensionPropertyClause &= MyIncludeString
            End If
        End If

        Return DimensionPropertyClause

    End Function

    Private Function GetWhereMdxCommand(Optional ByVal MyIncludeFilter As String = "", Optional ByVal MyIncludeBrackets As Boolean = True) As String
        '*******************************************************************************
        'Purpose:      Build Where portion of query from rowfilters
        'Inputs:       MyIncludeFilter        Optional filter to start the clause with
        '              MyIncludeBrackets      Whether to wrap the clause in brackets
        'Returns:      String                 Where Statement
        '**************************************************************************************************************

        Dim WhereString As String = String.Empty

        ' The optional filter comes first, and the stored filter names follow it, each joined by "
        ' ,|".
        If Not String.IsNullOrEmpty(MyIncludeFilter) Then
            WhereString &= MyIncludeFilter
        End If

        If Me.PivotFilters Is Nothing Then
            ' With no stored filters, only the include filter is returned, and it is never wrapped
            ' in brackets.
            Return WhereString
        ElseIf Me.PivotFilters.Count <= 0 Then
            Return WhereString
        End If

        For Each Filter As PivotFilter In Me.PivotFilters
            ''Build where clause where field is in filter and filters is either=or'd or between 
            If Me.IncludeFilterNames.Contains(Filter.UniqueName) Then
                If WhereString <> "" Then
                    WhereString &= " ,|"
                End If
                WhereString &= Filter.UniqueName
            End If
        Next

        If Not String.IsNullOrEmpty(WhereString) Then
            If MyIncludeBrackets Then
                ' For example, include filter "X" and a filter A give "(|X ,|A|)|".
                WhereString = "(|" & WhereString & "|)|"
            End If
        End If

        If WhereString <> "" Then
            Return WhereString
        Else
            Return String.Empty
        End If

    End Function

    Public Sub ExtractDistinctHierarchies()

        Dim RowHierarchy As PivotHierarchy
        Dim ColHierarchy As PivotHierarchy

        ' The list is cleared first so that repeated calls rebuild it instead of adding to it.
        Me.DistinctHierarchies.Clear()

        ' Once any axis exists, both PivotAxes(0) and PivotAxes(1) are read, so the code expects
        ' row and column axes to exist together.
        If Me.PivotAxes.Count <= 0 Then
            Exit Sub
        End If

        'Get distinct heirarchies from both axes
        If Not Me.PivotAxes(0).PivotHierarchies Is Nothing AndAlso Me.PivotAxes(0).PivotHierarchies.Count > 0 Then
            For Each RowHierarchy In Me.PivotAxes(0).PivotHierarchies
                ' Names are added in this order: the row axis, then the column axis, then the
                ' filters.
                Me.DistinctHierarchies.Add(RowHierarchy.Hierarchy.UniqueName)
            Next
        End If

        If Not Me.PivotAxes(1).PivotHierarchies Is Nothing AndAlso Me.PivotAxes(1).PivotHierarchies.Count > 0 Then
            For Each ColHierarchy In Me.PivotAxes(1).PivotHierarchies
                Me.DistinctHierarchies.Add(ColHierarchy.Hierarchy.UniqueName)
            Next
        End If

        ' Axis hierarchies are collected even when there are no filters, so exiting here keeps
        ' them.
        If Me.PivotFilters.Count <= 0 Then
            Exit Sub
        End If

        For Each Filter As PivotFilter In Me.PivotFilters
            If Me.IncludeFilterNames.Contains(Filter.UniqueName) Then
                ' The name added is the hierarchy of the filter, not the filter's own unique name.
                Me.DistinctHierarchies.Add(Filter.Heirarchy.UniqueName)
            End If
        Next

    End Sub

#End Region   'Private Methods

#End Region  'Methods


End Class
End Namespace
