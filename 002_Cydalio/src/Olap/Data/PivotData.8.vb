' Left out of the build: MDX builders of PivotData (insert/add dimension, drill down, isolate, remove member) written against another pivot model; nothing calls them; see README.
Imports System.Collections.Generic
Imports Cydalio.Connectors.Olap

Namespace Olap.Data

    Partial Public Class PivotData
        Implements IPivotData

#Region " GENERATE MDX "

        ''' <summary>
        ''' BUILDS THE QUERY TEXT WITH EVERY TOKEN FOLLOWED BY "|". THE NEW SET GOES ON AXIS(0) FOR
        ''' COLUMNS OR AXIS(1) FOR ROWS, AND THE OTHER AXIS IS COPIED UNCHANGED. ANY EXCEPTION IS
        ''' CAUGHT, AND AN EMPTY STRING IS RETURNED.
        ''' </summary>
        Public Function GetAddDimensionMdx(ByRef MyHierarchy As Hierarchy, ByVal MySet As String, ByVal MyWithMemberExpression As String, ByVal MyIndex As PivotAxisIndex, Optional ByVal MyNonEmptyOnRow As Boolean = False, Optional ByVal MyDimensionPosition As Int32 = 1) As String

            ' DECLARE VARIABLES
            Dim _MDX As String = ""
            ' COLLECTS THE DIMENSION PROPERTIES OF THE AXIS THAT RECEIVES THE NEW SET. IT IS
            ' WRITTEN ONLY WHEN THAT AXIS ALREADY EXISTS, AFTER THE REBUILT SET AND BEFORE ITS ON
            ' AXIS TOKEN.
            Dim _PropertySet As String = ""
            Dim _MDX_WHERE As String = ""

            ' _SETAXIS0, _CROSSJOIN AND _AXISEXPRESSION SERVE THE COLUMNS CASE, AND _SETAXIS1,
            ' _CROSSJOIN1 AND _SETAXIS SERVE THE ROWS CASE. THE LISTS ARE CREATED ONLY WHEN THE
            ' NEW SET GOES BETWEEN EXISTING HIERARCHIES.
            Dim _SetAxis0 As String = Nothing
            Dim _SetAxis1 As String = Nothing
            Dim _CrossJoin As String = Nothing
            Dim _CrossJoin1 As String = Nothing
            Dim _AxisExpression As List(Of String) = Nothing
            Dim _SetAxis As List(Of String) = Nothing

            ' _COUNTER ONLY TESTS WHETHER THE LIST HOLDS AT LEAST THREE EXPRESSIONS.
            ' _DIMENSIONINDEX IS THE REQUESTED INSERT POSITION: 0 MEANS BEFORE ALL HIERARCHIES OF
            ' THE AXIS, AND A VALUE EQUAL TO THE HIERARCHY COUNT MEANS AFTER ALL OF THEM.
            Dim _Counter As Integer = 0
            Dim _DimensionIndex As Integer = 0

            Try
                ' START WITH WITH EXPRESSION
                If Me.WithClause <> "" Then
                    ' THE PIVOT'S OWN WITH CLAUSE COMES FIRST, AND THE CALLER'S MEMBER EXPRESSION
                    ' IS APPENDED AFTER IT.
                    _MDX &= "WITH|" & Me.WithClause & "|"
                    If MyWithMemberExpression <> "" Then
                        _MDX &= MyWithMemberExpression & "|"
                        ' WHEN BOTH WITH SOURCES ARE PRESENT, THE TEXT SO FAR GOES THROUGH
                        ' MERGEWITHCLAUSE AND ITS RESULT REPLACES _MDX. THIS HAPPENS BEFORE SELECT
                        ' IS ADDED, SO ONLY THE WITH PART IS PASSED IN.
                        _MDX = MergeWithClause(_MDX)
                    End If
                Else
                    ' WITHOUT A PIVOT WITH CLAUSE, WITH IS WRITTEN ONLY IF THE CALLER SUPPLIED A
                    ' MEMBER EXPRESSION. OTHERWISE THE QUERY STARTS AT SELECT.
                    If MyWithMemberExpression <> "" Then
                        _MDX &= "WITH|" & MyWithMemberExpression & "|"
                    End If
                End If

                _MDX &= "SELECT|"

                Select Case MyIndex

                    Case PivotAxisIndex.Columns

                        ' FOR COLUMNS, NON EMPTY FOLLOWS THE PIVOT'S COLUMN SETTING.
                        ' MYNONEMPTYONROW IS NOT READ IN THIS CASE.
                        If Me.IsNonEmptyDefinedOnColumn Then
                            _MDX &= "NON EMPTY|"
                        End If

                        ' THE COLUMNS AXIS IS PIVOTAXES(0). WHEN IT EXISTS, THE NEW SET IS
                        ' CROSS-JOINED INTO IT; OTHERWISE THE SET ALONE BECOMES AXIS 0.
                        If Me.PivotAxes.Count > 0 Then

                            _DimensionIndex = MyDimensionPosition

                            ' POSITION 0 MAKES THE NEW SET THE LEFT OPERAND AND THE EXISTING AXIS
                            ' SET, WITHOUT ITS DIMENSION PROPERTIES, THE RIGHT ONE.
                            If _DimensionIndex = 0 Then
                                _MDX &= "CrossJoin|"
                                _MDX &= "(|"
                                _MDX &= "{|"
                                _MDX &= MySet & "|"
                                _MDX &= "}|"
                                _MDX &= ",|"
                                _MDX &= "{|"
                                _MDX &= Me.PivotAxes(0).NoDimensionPropertiesString & "|"
                                _MDX &= "}|"
                                _MDX &= ")|"

                            ElseIf _DimensionIndex = Me.PivotAxes(0).PivotHierarchies.Count Then
                                _MDX &= "CrossJoin|"
                                _MDX &= "(|"
                                _MDX &= "{|"
                                _MDX &= Me.PivotAxes(0).NoDimensionPropertiesString & "|"
                                _MDX &= "}|"
                                ' A POSITION EQUAL TO THE HIERARCHY COUNT SWAPS THE OPERANDS, SO
                                ' THE EXISTING AXIS IS THE LEFT OPERAND AND THE NEW SET IS THE
                                ' RIGHT ONE.
                                _MDX &= ",|"
                                _MDX &= "{|"
                                _MDX &= MySet & "|"
                                _MDX &= "}|"
                                _MDX &= ")|"

                            Else
                                ' EACH DIMENSION'S MDX IS ON ITS OWN LEVEL
                                _AxisExpression = New List(Of String)
                                _SetAxis0 = String.Empty

                                ' THE EXISTING AXIS IS SPLIT INTO ONE EXTRACT PER HIERARCHY, IN
                                ' AXIS ORDER. THE BRACED NEW SET IS ADDED JUST BEFORE THE
                                ' HIERARCHY AT MYDIMENSIONPOSITION. FOR EXAMPLE, WITH HIERARCHIES
                                ' A, B, C AND POSITION 1, THE LIST BECOMES EXTRACT(AXIS,A), {SET},
                                ' EXTRACT(AXIS,B), EXTRACT(AXIS,C).
                                For _Index As Integer = 0 To Me.PivotAxes(0).PivotHierarchies.Count - 1
                                    If _Index = MyDimensionPosition Then
                                        _SetAxis0 = String.Empty
                                        _SetAxis0 &= "{|"
                                        _SetAxis0 &= MySet & "|"
                                        _SetAxis0 &= "}|"
                                        _AxisExpression.Add(_SetAxis0)
                                    End If
                                    _SetAxis0 = String.Empty
                                    ' EXTRACT OVER THE WHOLE AXIS SET KEEPS ONLY ONE HIERARCHY'S
                                    ' MEMBERS. THE CROSSJOIN CHAIN BELOW THEN REBUILDS THE AXIS
                                    ' TUPLES WITH THE NEW SET IN PLACE.
                                    _SetAxis0 &= "Extract|"
                                    _SetAxis0 &= "(|"
                                    _SetAxis0 &= Me.PivotAxes(0).NoDimensionPropertiesString & "|"
                                    _SetAxis0 &= ",|"
                                    _SetAxis0 &= Me.PivotAxes(0).PivotHierarchies(_Index).UniqueName & "|"
                                    _SetAxis0 &= ")|"
                                    _AxisExpression.Add(_SetAxis0)
                                Next

                                ' WRAP THE EXPRESSIONS WITH CROSSJOIN
                                _CrossJoin = ""
                                _SetAxis0 = String.Empty
                                ' THE FIRST TWO LIST ENTRIES FORM THE INNERMOST CROSSJOIN. EACH
                                ' ENTRY IS WRAPPED IN ONE MORE PAIR OF BRACES, SO THE NEW SET
                                ' APPEARS AS {{SET}}.
                                _CrossJoin &= "CrossJoin|"
                                _CrossJoin &= "(|"
                                _CrossJoin &= "{|"
                                _CrossJoin &= _AxisExpression(0)
                                _CrossJoin &= "}|"
                                _CrossJoin &= ",|"
                                If _AxisExpression.Count > 0 Then
                                    _CrossJoin &= "{|"
                                    _CrossJoin &= _AxisExpression(1)
                                    _CrossJoin &= "}|"
                                End If
                                _CrossJoin &= ")|"

                                ' WITH N ENTRIES, N-2 CROSSJOIN OPENERS ARE WRITTEN FIRST, AND
                                ' EACH LATER ENTRY CLOSES ONE OF THEM, GIVING A LEFT-NESTED CHAIN.
                                ' THE FOUR-ENTRY EXAMPLE YIELDS
                                ' CROSSJOIN(CROSSJOIN(CROSSJOIN({EXTRACT A},{{SET}}),{EXTRACT
                                ' B}),{EXTRACT C}).
                                _Counter = _AxisExpression.Count - 3
                                If _Counter >= 0 Then
                                    For _Index As Integer = 2 To _AxisExpression.Count - 1
                                        _SetAxis0 &= "CrossJoin|"
                                        _SetAxis0 &= "(|"
                                    Next
                                    _SetAxis0 &= _CrossJoin
                                    For _Index As Integer = 2 To _AxisExpression.Count - 1
                                        _SetAxis0 &= ",|"
                                        _SetAxis0 &= "{|"
                                        _SetAxis0 &= _AxisExpression(_Index)
                                        _SetAxis0 &= "}|"
                                        _SetAxis0 &= ")|"
                                    Next
                                End If
                                _MDX &= _SetAxis0
                            End If

                            ' DIMENSION PROPERTIES
                            _PropertySet &= Me.PivotAxes(0).DimensionPropertiesString(True)
                            ' DIMENSIONPROPERTIESSTRING(TRUE) OF THE SAME AXIS IS ATTACHED ONCE,
                            ' AFTER THE WHOLE REBUILT SET. THIS IS NEEDED BECAUSE THE AXIS SET WAS
                            ' READ THROUGH NODIMENSIONPROPERTIESSTRING.
                            If _PropertySet <> "" Then
                                _MDX &= "DIMENSION PROPERTIES|"
                                _MDX &= _PropertySet & "|"
                            End If
                            _MDX &= "ON AXIS(0)|"

                        Else
                            ' WITH NO AXES YET, THE NEW SET IS AXIS 0 ON ITS OWN. IT IS STILL
                            ' PRECEDED BY NON EMPTY WHEN THE PIVOT DEFINES THAT ON COLUMNS.
                            _MDX &= "{|"
                            _MDX &= MySet & "|"
                            _MDX &= "}|"
                            _MDX &= "ON AXIS(0)|"
                        End If

                        ' THE ROWS AXIS, WHEN PRESENT, IS COPIED WITHOUT ITS DIMENSION PROPERTIES
                        ' AND WITHOUT A NON EMPTY KEYWORD.
                        If Me.PivotAxes.Count > 1 Then
                            _MDX &= ",|"
                            _MDX &= Me.PivotAxes(1).NoDimensionPropertiesString & "|"
                            _MDX &= "ON AXIS(1)|"
                        End If

                        _MDX &= "FROM|"
                        _MDX &= Me.FromClause & "|"

                        ' GENERATE WHERE EXPRESSION, IF ANY
                        If Me.WhereClause <> "" Then
                            ' MYHIERARCHY IS USED ONLY HERE, AS THE ARGUMENT TO GETWHERECLAUSE.
                            _MDX_WHERE = GetWhereClause(MyHierarchy)
                        End If
                        If Me.WhereClause <> "" AndAlso _MDX_WHERE <> "" Then
                            ' THE WHERE BODY IS ADDED ONLY IF GETWHERECLAUSE RETURNED TEXT. IT IS
                            ' WRAPPED IN "( " AND " )" RATHER THAN SEPARATED BY "|".
                            _MDX &= "WHERE|( " & _MDX_WHERE & " )"
                        End If

                        ' TRIM REMOVES ONLY LEADING AND TRAILING SPACES, SO THE "|" SEPARATORS
                        ' STAY IN THE RETURNED TEXT.
                        _MDX = Trim(_MDX)

                    Case PivotAxisIndex.Rows ' ACTIVE COLUMNS AXIS

                        ' FOR ROWS, THE COLUMNS AXIS IS COPIED AS IS, WITHOUT ITS DIMENSION
                        ' PROPERTIES AND WITHOUT NON EMPTY.
                        If Me.PivotAxes.Count > 0 Then
                            _MDX &= Me.PivotAxes(0).NoDimensionPropertiesString & "|"
                            _MDX &= "ON AXIS(0)|"
                        End If

                        If Me.PivotAxes.Count > 1 Then
                            _MDX &= ",|"

                            ' WHEN A ROWS AXIS EXISTS, THE PIVOT'S ROW SETTING DECIDES NON EMPTY,
                            ' NOT MYNONEMPTYONROW.
                            If Me.IsNonEmptyDefinedOnRow Then
                                _MDX &= "NON EMPTY|"
                            End If

                            ' THE SAME THREE INSERT CASES AS FOR COLUMNS APPLY HERE, MEASURED
                            ' AGAINST PIVOTAXES(1) AND ITS HIERARCHY COUNT.
                            _DimensionIndex = MyDimensionPosition

                            If _DimensionIndex = 0 Then
                                _MDX &= "CrossJoin|"
                                _MDX &= "(|"
                                _MDX &= "{|"
                                _MDX &= MySet & "|"
                                _MDX &= "}|"
                                _MDX &= ",|"
                                _MDX &= "{|"
                                _MDX &= Me.PivotAxes(1).NoDimensionPropertiesString & "|"
                                _MDX &= "}|"
                                _MDX &= ")|"

                            ElseIf _DimensionIndex = Me.PivotAxes(1).PivotHierarchies.Count Then
                                _MDX &= "CrossJoin|"
                                _MDX &= "(|"
                                _MDX &= "{|"
                                _MDX &= Me.PivotAxes(1).NoDimensionPropertiesString & "|"
                                _MDX &= "}|"
                                _MDX &= ",|"
                                _MDX &= "{|"
                                _MDX &= MySet & "|"
                                _MDX &= "}|"
                                _MDX &= ")|"

                            Else
                                ' EACH DIMENSION'S MDX IS ON ITS OWN LEVEL
                                _SetAxis = New List(Of String)
                                _SetAxis1 = String.Empty

                                ' ONE EXTRACT PER ROW HIERARCHY, WITH THE BRACED NEW SET PLACED
                                ' BEFORE THE HIERARCHY AT MYDIMENSIONPOSITION.
                                For _Index As Integer = 0 To Me.PivotAxes(1).PivotHierarchies.Count - 1
                                    If _Index = MyDimensionPosition Then
                                        _SetAxis1 = String.Empty
                                        _SetAxis1 &= "{|"
                                        _SetAxis1 &= MySet & "|"
                                        _SetAxis1 &= "}|"
                                        _SetAxis.Add(_SetAxis1)
                                    End If
                                    _SetAxis1 = String.Empty
                                    _SetAxis1 &= "Extract|"
                                    _SetAxis1 &= "(|"
                                    _SetAxis1 &= Me.PivotAxes(1).NoDimensionPropertiesString & "|"
                                    _SetAxis1 &= ",|"
                                    _SetAxis1 &= Me.PivotAxes(1).PivotHierarchies(_Index).UniqueName & "|"
                                    _SetAxis1 &= ")|"
                                    _SetAxis.Add(_SetAxis1)
                                Next

                                ' WRAP THE EXPRESSIONS WITH CROSSJOIN
                                _CrossJoin1 = ""
                                _SetAxis1 = String.Empty
                                _CrossJoin1 &= "CrossJoin|"
                                _CrossJoin1 &= "(|"
                                _CrossJoin1 &= "{|"
                                _CrossJoin1 &= _SetAxis(0)
                                _CrossJoin1 &= "}|"
                                _CrossJoin1 &= ",|"
                                If _SetAxis.Count > 0 Then
                                    _CrossJoin1 &= "{|"
                                    _CrossJoin1 &= _SetAxis(1)
                                    _CrossJoin1 &= "}|"
                                End If
                                _CrossJoin1 &= ")|"

                                ' THIS IS THE SAME LEFT-NESTED CHAIN AS FOR COLUMNS: N-2 OPENERS,
                                ' THEN THE INNER PAIR, THEN ONE CLOSING ENTRY PER REMAINING
                                ' EXPRESSION.
                                _Counter = _SetAxis.Count - 3
                                If _Counter >= 0 Then
                                    For _Index As Integer = 2 To _SetAxis.Count - 1
                                        _SetAxis1 &= "CrossJoin|"
                                        _SetAxis1 &= "(|"
                                    Next
                                    _SetAxis1 &= _CrossJoin1
                                    For _Index As Integer = 2 To _SetAxis.Count - 1
                                        _SetAxis1 &= ",|"
                                        _SetAxis1 &= "{|"
                                        _SetAxis1 &= _SetAxis(_Index)
                                        _SetAxis1 &= "}|"
                                        _SetAxis1 &= ")|"
                                    Next
                                End If
                                _MDX &= _SetAxis1
                            End If

                            ' DIMENSION PROPERTIES
                            _PropertySet &= Me.PivotAxes(1).DimensionPropertiesString(True)
                            ' ROW DIMENSION PROPERTIES ARE WRITTEN AFTER THE REBUILT SET AND
                            ' BEFORE ON AXIS(1).
                            If _PropertySet <> "" Then
                                _MDX &= "DIMENSION PROPERTIES|"
                                _MDX &= _PropertySet & "|"
                            End If
                            _MDX &= "ON AXIS(1)|"

                        Else
                            ' THE COMMA IS NEEDED ONLY IF AXIS 0 WAS WRITTEN ABOVE. WITH NO AXES,
                            ' THE SET FOLLOWS SELECT DIRECTLY AS AXIS 1.
                            If Me.PivotAxes.Count > 0 Then
                                _MDX &= ",|"
                            End If
                            ' MYNONEMPTYONROW TAKES EFFECT ONLY HERE, WHEN THE NEW SET CREATES THE
                            ' ROWS AXIS.
                            If MyNonEmptyOnRow Then
                                _MDX &= "NON EMPTY|"
                            End If
                            _MDX &= "{|"
                            _MDX &= MySet & "|"
                            _MDX &= "}|"
                            _MDX &= "ON AXIS(1)|"
                        End If

                        _MDX &= "FROM|"
                        _MDX &= Me.FromClause & "|"

                        ' GENERATE WHERE EXPRESSION, IF ANY
                        If Me.WhereClause <> "" Then
                            ' AS IN THE COLUMNS CASE, THE WHERE TEXT COMES FROM GETWHERECLAUSE AND
                            ' IS ADDED ONLY WHEN BOTH IT AND THE PIVOT'S WHERE CLAUSE ARE
                            ' NON-EMPTY.
                            _MDX_WHERE = GetWhereClause(MyHierarchy)
                        End If
                        If Me.WhereClause <> "" AndAlso _MDX_WHERE <> "" Then
                            _MDX &= "WHERE|( " & _MDX_WHERE & " )"
                        End If

                        _MDX = Trim(_MDX)

                End Select

            Catch ex As Exception
                ' ANY PARTLY BUILT TEXT IS DISCARDED, SO AN EMPTY RESULT IS THE ONLY SIGN OF
                ' FAILURE A CALLER SEES.
                _MDX = ""
            End Try

            Return _MDX

        End Function

#End Region

    End Class

End Namespace
