' Builds an MDX query string for the pivot and decides which axis carries an Extract over the
' caller's hierarchies. Query tokens are joined with "|" separators, and the finished string goes
' to FormatMdxSyntax at the end of each branch. The method reads the pivot's shared state:
' WithClause, FromClause, WhereClause, the two NON EMPTY flags and the PivotAxes list, whose first
' two entries become axes 0 and 1. A dimension property clause is added only when the extracted
' axis reports properties.
Namespace Olap.Data
    Partial Public Class PivotData
        Implements IPivotData

        ''' <summary>
        ''' MyHeirarchies is only read here. Its entries are listed inside the Extract after the
        ''' extracted axis's own set.
        ''' </summary>
        Public Function GetMdx(ByRef MyHeirarchies As Common.Strings.CPStrings, ByVal MyPivotAxis As PivotAxisIndex) As String
            Dim MDX As String = ""
            Dim PropertySet As String = ""
            Dim HeirarchyList As String = ""
            Dim Ndx As Integer

            ' Any exception is swallowed, and an empty string is returned. For example,
            ' Rows with no pivot axes gives "".
            Try
                ' A PivotAxisIndex value other than Columns or Rows matches no Case, so the method
                ' returns "".
                Select Case MyPivotAxis

                    Case PivotAxisIndex.Columns
                        ' *******************************
                        ' Create the Sets (WITH Clause)
                        ' *******************************
                        If WithClause <> "" Then
                            MDX &= "WITH|" & WithClause & "|"
                        End If

                        ' *******************************
                        ' Create the Extract (SELECT & ON AXIS)
                        ' *******************************
                        MDX &= "SELECT|"
                        ' NON EMPTY is written after SELECT whenever the column flag is set, even
                        ' when PivotAxes is empty and no axis follows.
                        If IsNonEmptyDefinedOnColumn Then
                            MDX &= "NON EMPTY|"
                        End If
                        If PivotAxes.Count > 0 Then
                            MDX &= "Extract|"
                            MDX &= "(|"
                            MDX &= PivotAxes(0).NoDimensionPropertiesString & "|"
                            PropertySet &= PivotAxes(0).DimensionPropertiesString(True)
                            MDX &= ",|"
                            HeirarchyList = ""
                            ' The names are joined with commas and no trailing comma. For example,
                            ' "[A]" and "[B]" give "[A],[B]".
                            For Ndx = 0 To MyHeirarchies.Count - 1
                                If HeirarchyList <> "" Then
                                    HeirarchyList &= ","
                                End If
                                HeirarchyList &= MyHeirarchies(Ndx)
                            Next
                            MDX &= HeirarchyList & "|"
                            MDX &= ")|"
                            ' PropertySet starts empty, so this clause appears only if axis 0
                            ' returned property text.
                            If PropertySet <> "" Then
                                MDX &= GetDimensionPropertyClause(PropertySet, MyHeirarchies, "")
                            End If
                            MDX &= "ON AXIS(0)|"
                        End If
                        ' The second axis is written as a plain set, with no Extract and no NON
                        ' EMPTY.
                        If PivotAxes.Count > 1 Then
                            MDX &= ",|"
                            MDX &= PivotAxes(1).NoDimensionPropertiesString & "|"
                            MDX &= "ON AXIS(1)|"
                        End If

                        MDX &= "FROM|"
                        MDX &= FromClause & "|"
                        If WhereClause <> "" Then
                            ' WHERE is the last token, so no separator follows it.
                            MDX &= "WHERE|" & WhereClause
                        End If
                        ' Until this call, the "|" markers are still in the string.
                        MDX = Cydalio.Common.Constants.CommonRoutines.FormatMdxSyntax(MDX)

                    Case PivotAxisIndex.Rows
                        ' *******************************
                        ' Create the Sets (WITH Clause)
                        ' *******************************
                        If WithClause <> "" Then
                            MDX &= "WITH|" & WithClause & "|"
                        End If

                        ' *******************************
                        ' Create the Extract (SELECT & ON AXIS)
                        ' *******************************
                        MDX &= "SELECT|"
                        ' In this branch, axis 0 is the plain set, and the Extract with
                        ' hierarchies moves to axis 1. Axis 0 is indexed without a count check.
                        MDX &= PivotAxes(0).NoDimensionPropertiesString & "|"
                        ' The trailing separator keeps the next token on its own line.
                        MDX &= "ON AXIS(0)|"
                        If PivotAxes.Count > 1 Then
                            MDX &= ",|"
                            ' Unlike the Columns branch, NON EMPTY is written only when a second
                            ' axis exists.
                            If IsNonEmptyDefinedOnRow Then
                                MDX &= "NON EMPTY|"
                            End If
                            MDX &= "Extract|"
                            MDX &= "(|"
                            MDX &= PivotAxes(1).NoDimensionPropertiesString & "|"
                            PropertySet &= PivotAxes(1).DimensionPropertiesString(True)
                            MDX &= ",|"
                            HeirarchyList = ""
                            For Ndx = 0 To MyHeirarchies.Count - 1
                                If HeirarchyList <> "" Then
                                    HeirarchyList &= ","
                                End If
                                HeirarchyList &= MyHeirarchies(Ndx)
                            Next
                            MDX &= HeirarchyList & "|"
                            MDX &= ")|"
                            If PropertySet <> "" Then
                                MDX &= GetDimensionPropertyClause(PropertySet, MyHeirarchies, "")
                            End If
                            MDX &= "ON AXIS(1)|"
                        End If

                        MDX &= "FROM|"
                        MDX &= FromClause & "|"
                        If WhereClause <> "" Then
                            MDX &= "WHERE|" & WhereClause
                        End If
                        ' Both branches end with the same formatting step, so the two queries
                        ' share one layout.
                        MDX = Cydalio.Common.Constants.CommonRoutines.FormatMdxSyntax(MDX)

                End Select
            Catch ex As Exception
                MDX = ""
            End Try

            ' The result is either the formatted query or "" if an exception occurred or no Case
            ' matched.
            Return MDX
        End Function

    End Class
End Namespace
