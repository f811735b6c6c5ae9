' Left out of the build: Parser's PrepareMdxCrossProductSubcube and GetSelectMdx, written against another parser model; nothing calls them; see README.
Namespace OlapParser


    Partial Public Class Parser


        ''' <summary>
        ''' Builds an MDX SELECT over the parser's hierarchies into mvarSelectMdx and returns True
        ''' only when that text ends up non-empty. Parser functions are applied to the axis
        ''' expression before it is wrapped with SELECT and FROM.
        ''' </summary>
        Public Function PrepareMdxCrossProductSubcube(MyCube As Cydalio.Connectors.Olap.Cube, Optional MyRebuild As Boolean = False) As Boolean
            Dim ret As Boolean
            Dim names As Cydalio.Common.Strings.CPStrings
            Dim I1, I2, HierarchyTotal, LastLevel As Integer
            Dim CubeSubQueryCrossProductMdx As String
            Dim QueryMdx As String
            Dim PreviousSelectMdx As String

            ret = False

            ' Every clause field is cleared first, so an early False return leaves no text from an
            ' earlier call behind.
            mvarWithSetUniqueName = String.Empty
            mvarSelectMdx = String.Empty
            mvarMemberPropertyClause = String.Empty
            mvarWithMember = String.Empty
            mvarWithSetTotal = String.Empty
            mvarSetExpression = String.Empty

            ' With MyRebuild set, ValidateHierarchies runs before the null and count checks, so
            ' those checks see its result.
            If MyRebuild Then
                ValidateHierarchies()
            End If

            If mvarParserHierarchies Is Nothing Then
                Return ret
            End If

            If mvarParserHierarchies.Count <= 0 Then
                Return ret
            End If

            ' The cross product branch nests Generate calls, so each later hierarchy is filtered
            ' by Exists against the ones before it. Otherwise the hierarchies are joined with the
            ' * operator.
            If IsCrossProduct() Then
                HierarchyTotal = mvarParserHierarchies.Count

                If HierarchyTotal = 1 Then
                    'una sola gerarchia
                    If mvarParserHierarchies.HasFiores AndAlso mvarParserHierarchies.Item(0).ParserMembers.Count > 0 Then
                        mvarSelectMdx = mvarSelectMdx + mvarParserHierarchies.Item(0).ToMdxMembersString
                    Else
                        mvarSelectMdx = mvarSelectMdx + "{|"
                        mvarSelectMdx = mvarSelectMdx + mvarParserHierarchies.Item(0).ToMdxSetString
                        mvarSelectMdx = mvarSelectMdx + "}|"
                    End If

                ElseIf HierarchyTotal = 2 Then
                    'due gerarchie
                    mvarSelectMdx = mvarSelectMdx + "Generate|"
                    mvarSelectMdx = mvarSelectMdx + "(|"

                    If mvarParserHierarchies.HasFiores AndAlso mvarParserHierarchies.Item(0).ParserMembers.Count > 0 Then
                        mvarSelectMdx = mvarSelectMdx + mvarParserHierarchies.Item(0).ToMdxMember
                    Else
                        mvarSelectMdx = mvarSelectMdx + "{|"
                        mvarSelectMdx = mvarSelectMdx + mvarParserHierarchies.Item(0).ToMdxSetString
                        mvarSelectMdx = mvarSelectMdx + "}|"
                    End If

                    mvarSelectMdx = mvarSelectMdx + ",|"
                    mvarSelectMdx = mvarSelectMdx + mvarParserHierarchies.Item(1).ToMdxExists(mvarParserHierarchies.Item(0).UniqueName)
                    mvarSelectMdx = mvarSelectMdx + ")|"

                ElseIf HierarchyTotal > 2 Then
                    'primo gruppo di asse di visualizzazione
                    CubeSubQueryCrossProductMdx = ""
                    CubeSubQueryCrossProductMdx = CubeSubQueryCrossProductMdx + "Generate|"
                    CubeSubQueryCrossProductMdx = CubeSubQueryCrossProductMdx + "(|"

                    If mvarParserHierarchies.HasFiores AndAlso mvarParserHierarchies.Item(0).ParserMembers.Count > 0 Then
                        CubeSubQueryCrossProductMdx = CubeSubQueryCrossProductMdx + mvarParserHierarchies.Item(0).ToMdxMember
                    Else
                        CubeSubQueryCrossProductMdx = CubeSubQueryCrossProductMdx + "{|"
                        CubeSubQueryCrossProductMdx = CubeSubQueryCrossProductMdx + mvarParserHierarchies.Item(0).ToMdxSetString
                        CubeSubQueryCrossProductMdx = CubeSubQueryCrossProductMdx + "}|"
                    End If

                    CubeSubQueryCrossProductMdx = CubeSubQueryCrossProductMdx + ",|"
                    CubeSubQueryCrossProductMdx = CubeSubQueryCrossProductMdx + mvarParserHierarchies.Item(1).ToMdxExists(mvarParserHierarchies.Item(0).UniqueName)
                    CubeSubQueryCrossProductMdx = CubeSubQueryCrossProductMdx + ")|"

                    LastLevel = mvarParserHierarchies.Count - 3

                    If LastLevel >= 0 Then
                        ' The name list starts with the first two unique names and grows by one
                        ' per later hierarchy, so each Exists filter sees every earlier hierarchy.
                        names = New Cydalio.Common.Strings.CPStrings
                        names.Add(mvarParserHierarchies.Item(0).UniqueName)
                        names.Add(mvarParserHierarchies.Item(1).UniqueName)

                        ' One "Generate(" is opened for each hierarchy after the second, and the
                        ' I2 loop closes each one with ")". For four hierarchies this writes two
                        ' openings and two closings, so the parentheses balance.
                        For I1 = 2 To mvarParserHierarchies.Count - 1
                            mvarSelectMdx = mvarSelectMdx + "Generate|"
                            mvarSelectMdx = mvarSelectMdx + "(|"
                        Next

                        mvarSelectMdx = mvarSelectMdx + CubeSubQueryCrossProductMdx

                        'secondo gruppo
                        For I2 = 2 To mvarParserHierarchies.Count - 1
                            ' The current hierarchy's own name is added before its Exists call. At
                            ' index 3 the list holds the unique names of hierarchies 0 through 3.
                            names.Add(mvarParserHierarchies.Item(I2).UniqueName)
                            mvarSelectMdx = mvarSelectMdx + ",|"
                            mvarSelectMdx = mvarSelectMdx + mvarParserHierarchies.Item(I2).ToMdxExists(names)
                            mvarSelectMdx = mvarSelectMdx + ")|"
                        Next
                    End If
                End If

            Else
                'prodotto incrociato semplice
                For I1 = 0 To mvarParserHierarchies.Count - 1
                    ' The separator goes before every hierarchy except the first, so three
                    ' hierarchies give A * B * C.
                    If I1 > 0 Then
                        mvarSelectMdx = mvarSelectMdx + "*|"
                    End If

                    If mvarParserHierarchies.HasFiores AndAlso mvarParserHierarchies.Item(I1).ParserMembers.Count > 0 Then
                        mvarSelectMdx = mvarSelectMdx + mvarParserHierarchies.Item(I1).ToMdxMembersString
                        mvarSelectMdx = mvarSelectMdx + "|"
                    Else
                        mvarSelectMdx = mvarSelectMdx + "{|"
                        mvarSelectMdx = mvarSelectMdx + mvarParserHierarchies.Item(I1).ToMdxSetString
                        mvarSelectMdx = mvarSelectMdx + "}|"
                    End If
                Next
            End If

            'FUNZIONI DEL PARSER
            If Not String.IsNullOrEmpty(mvarSelectMdx) AndAlso ParserFunctions IsNot Nothing AndAlso ParserFunctions.Count > 0 Then
                ' Functions are applied in collection order, and each wraps the output of the one
                ' before it, so the last function ends up outermost.
                For Each MyFunction As ParserFunction In ParserFunctions
                    PreviousSelectMdx = mvarSelectMdx
                    mvarSelectMdx = MyFunction.GetFunctionMdx(PreviousSelectMdx)
                Next
            End If

            'ASSEMBLA LA QUERY CON FROM
            If Not String.IsNullOrEmpty(mvarSelectMdx) Then
                ' The axis expression is placed between SELECT and ON AXIS(0), followed by FROM
                ' and the bracketed cube name. The result replaces mvarSelectMdx.
                QueryMdx = String.Empty
                QueryMdx = QueryMdx + "SELECT" + vbCrLf
                QueryMdx = QueryMdx + mvarSelectMdx
                QueryMdx = QueryMdx + "ON AXIS(0) |"
                QueryMdx = QueryMdx + "FROM" + vbCrLf
                ' Only MyCube.Name is read, and only when an expression was produced.
                QueryMdx = QueryMdx + "[" + MyCube.Name + "]"
                ' VB Trim strips only leading and trailing spaces, so the vbCrLf breaks inside the
                ' query stay in place.
                mvarSelectMdx = Trim(QueryMdx)
            End If

            ' The assembly step runs only for a non-empty expression, so True means a full SELECT
            ' ... FROM query was built.
            ret = Not String.IsNullOrEmpty(mvarSelectMdx)

            Return ret

        End Function
    End Class
End Namespace
