' Runs calculated-member operations on the pivot table and derives a display format string for a
' grid cell. For a calculated-member operation, the code finds which axis holds the hierarchy and
' shows the member dialog when creating or editing. It then changes that axis in the parser
' builder, regenerates the query from mvarParserBuilder, and executes it once at the end.
' GetFormatString prefers the measure's own format strings. Failing those, it builds a pattern
' from the cell's formatted value by zeroing the digits and normalizing the separators.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable

#Region " Calculated Members Handlers "
    ''' <summary>
    ''' MyObject must be a Hierarchy for a new member, or a CalculatedMember for edit and delete.
    ''' The type checks compare exact runtime types, so a subclass of either is silently ignored.
    ''' </summary>
    Private Sub DoCalculatedMemberOperation(ByVal MyOperation As PivotTableOperations, ByVal MyObject As Object)
        ' This stays empty on every early exit, cancelled dialog or unhandled axis, and an empty
        ' query means nothing is executed.
        Dim MyQuery As String = String.Empty

        Select Case MyOperation
            Case PivotTableOperations.NewCalculatedMember
                If MyObject Is Nothing Then Exit Sub
                If MyObject.GetType Is GetType(Hierarchy) Then
                    Dim MyHierarchy As Hierarchy = CType(MyObject, Hierarchy)
                    Dim MyIndex As Cydalio.Olap.Data.PivotAxisIndex = Me.GetTableAxisIndex(MyHierarchy)
                    ' Undefined means the hierarchy is not placed on any axis of the table, so
                    ' there is nowhere to add the member.
                    If MyIndex = Cydalio.Olap.Data.PivotAxisIndex.Undefined Then Exit Sub
                    Dim MyCalculatedMember As CalculatedMember = Nothing
                    Using CalculatedMemberDialog As New Cydalio.Win.OLAP.Source.DialogPivotCalculatedMember(Me, MyHierarchy, Me.Images, Me.LangId, Me)
                        ' A Nothing member puts the dialog in creation mode. The result is read
                        ' back only if the user accepted.
                        CalculatedMemberDialog.CalculatedMember = Nothing
                        CalculatedMemberDialog.ShowDialog(Me)
                        If CalculatedMemberDialog.Accepted Then
                            MyCalculatedMember = CalculatedMemberDialog.CalculatedMember
                        End If
                    End Using
                    ' A cancelled dialog leaves this Nothing, so no axis is touched and no query
                    ' runs.
                    If MyCalculatedMember IsNot Nothing Then
                        Dim MyParserHierarchy As Cydalio.OlapParser.ParserHierarchy = Nothing
                        ' Only Slicer, Columns and Rows are handled. Any other axis index leaves
                        ' MyQuery empty.
                        Select Case MyIndex
                            Case Cydalio.Olap.Data.PivotAxisIndex.Slicer
                                MyParserHierarchy = Me.ParserBuilder.FilterAxis.Hierarchies(MyHierarchy.UniqueName)
                                ' The member is added in its ToLogical form. Adding passes False
                                ' to Refresh, while edit and delete pass True.
                                Me.ParserBuilder.FilterAxis.AddCalculatedMember(MyCalculatedMember.ToLogical, True)
                                Me.ParserBuilder.FilterAxis.Refresh(MyIndex, False)
                                MyQuery = mvarParserBuilder.GenerateQuery
                            Case Cydalio.Olap.Data.PivotAxisIndex.Columns
                                MyParserHierarchy = Me.ParserBuilder.ColumnAxis.Hierarchies(MyHierarchy.UniqueName)
                                '*****************************
                                '*     G u a r d a n d o
                                '*****************************
                                Me.ParserBuilder.ColumnAxis.AddCalculatedMember(MyCalculatedMember.ToLogical, True)
                                Me.ParserBuilder.ColumnAxis.Refresh(MyIndex, False)
                                MyQuery = mvarParserBuilder.GenerateQuery
                            Case Cydalio.Olap.Data.PivotAxisIndex.Rows
                                MyParserHierarchy = Me.ParserBuilder.RowAxis.Hierarchies(MyHierarchy.UniqueName)
                                '*****************************
                                '*     G u a r d a n d o
                                '*****************************
                                Me.ParserBuilder.RowAxis.AddCalculatedMember(MyCalculatedMember.ToLogical, True)
                                Me.ParserBuilder.RowAxis.Refresh(MyIndex, False)
                                MyQuery = mvarParserBuilder.GenerateQuery
                        End Select
                    End If
                End If
            ' The dialog edits the existing member object in place. Only the acceptance flag is
            ' kept, and the query is rebuilt from the axis's current state.
            Case PivotTableOperations.EditCalculatedMember
                If MyObject Is Nothing Then Exit Sub
                If MyObject.GetType Is GetType(CalculatedMember) Then
                    Dim MyCurrentMember As CalculatedMember = CType(MyObject, CalculatedMember)
                    Dim MyHierarchy As Hierarchy
                    MyHierarchy = CType(MyObject, CalculatedMember).Hierarchy
                    If MyHierarchy Is Nothing Then Exit Sub
                    Dim MyIndex As Cydalio.Olap.Data.PivotAxisIndex = Me.GetTableAxisIndex(MyHierarchy)
                    Dim IsAccepted As Boolean = False
                    ' This check comes after the dialog is constructed only in code order. An
                    ' Undefined index still exits before any dialog is shown.
                    If MyIndex = Cydalio.Olap.Data.PivotAxisIndex.Undefined Then Exit Sub
                    Using CalculatedMemberDialog As New Cydalio.Win.OLAP.Source.DialogPivotCalculatedMember(Me, MyCurrentMember, Me.Images, Me.LangId, Me)
                        CalculatedMemberDialog.CalculatedMember = MyCurrentMember
                        CalculatedMemberDialog.ShowDialog(Me)
                        If CalculatedMemberDialog.Accepted Then
                            IsAccepted = True
                        End If
                    End Using
                    If IsAccepted Then
                        Dim MyParserHierarchy As Cydalio.OlapParser.ParserHierarchy = Nothing
                        '*****************************
                        '*     R e d i b u j a
                        '*****************************
                        Select Case MyIndex
                            Case Cydalio.Olap.Data.PivotAxisIndex.Columns
                                MyParserHierarchy = Me.ParserBuilder.ColumnAxis.Hierarchies(MyHierarchy.UniqueName)
                                Me.ParserBuilder.ColumnAxis.Refresh(MyIndex, True)
                                MyQuery = mvarParserBuilder.GenerateQuery
                            Case Cydalio.Olap.Data.PivotAxisIndex.Rows
                                MyParserHierarchy = Me.ParserBuilder.RowAxis.Hierarchies(MyHierarchy.UniqueName)
                                Me.ParserBuilder.RowAxis.Refresh(MyIndex, True)
                                MyQuery = mvarParserBuilder.GenerateQuery
                        End Select
                    End If
                End If
            ' Deletion shows no dialog and removes the member from its axis directly. As with
            ' editing, only Columns and Rows are handled.
            Case PivotTableOperations.DeleteCalculatedMember
                If MyObject Is Nothing Then Exit Sub
                If MyObject.GetType Is GetType(CalculatedMember) Then
                    Dim MyMember As CalculatedMember = CType(MyObject, CalculatedMember)
                    Dim MyHierarchy As Hierarchy = CType(MyObject, CalculatedMember).Hierarchy
                    If MyHierarchy Is Nothing Then Exit Sub
                    Dim MyIndex As Cydalio.Olap.Data.PivotAxisIndex = Me.GetTableAxisIndex(MyHierarchy)
                    Dim MyParserHierarchy As Cydalio.OlapParser.ParserHierarchy = Nothing
                    Select Case MyIndex
                        Case Cydalio.Olap.Data.PivotAxisIndex.Columns
                            MyParserHierarchy = Me.ParserBuilder.ColumnAxis.Hierarchies(MyHierarchy.UniqueName)
                            Me.ParserBuilder.ColumnAxis.RemoveCalculatedMember(MyMember)
                            Me.ParserBuilder.ColumnAxis.Refresh(MyIndex, True)
                            MyQuery = mvarParserBuilder.GenerateQuery
                        Case Cydalio.Olap.Data.PivotAxisIndex.Rows
                            MyParserHierarchy = Me.ParserBuilder.RowAxis.Hierarchies(MyHierarchy.UniqueName)
                            Me.ParserBuilder.RowAxis.RemoveCalculatedMember(MyMember)
                            Me.ParserBuilder.RowAxis.Refresh(MyIndex, True)
                            MyQuery = mvarParserBuilder.GenerateQuery
                    End Select
                End If
        End Select

        ' This is the single execution point for all three operations, so each successful
        ' operation runs exactly one query.
        If Not String.IsNullOrEmpty(MyQuery) Then
            Me.ExecuteQuery(MyQuery, False)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Representa el get format string de la grilla. Retorna el formato de la celda referenciando el objeto Static cell del Pivot Data
    ''' </summary>
    Public Overrides Function GetFormatString(ByVal MyRow As Integer, ByVal MyCol As Integer) As String
        Dim IsPercentage As Boolean
        Dim MyString As String
        Dim MyMeasure As Cydalio.Olap.Data.PivotMeasure
        Dim MyObject As Object
        Dim DecimalPos As Integer
        Dim IntegerPart As String, DecimalPart As String
        Dim MyCell As Microsoft.AnalysisServices.AdomdClient.Cell
        Dim sc As Cydalio.Olap.Data.StaticCell

        ' A cell with no data gets no format, before any measure lookup is attempted.
        MyObject = Me.CellGetData(MyRow, MyCol)
        If MyObject Is Nothing Then Return String.Empty

        MyMeasure = Me.GetCellMeasure(MyRow, MyCol)
        If MyMeasure Is Nothing Then Return String.Empty

        ' Precedence is the measure's FormatString, then its DefaultFormatString. A non-numeric
        ' measure with neither gets an empty format.
        If Not String.IsNullOrEmpty(MyMeasure.FormatString) Then Return MyMeasure.FormatString
        If Not String.IsNullOrEmpty(MyMeasure.DefaultFormatString) Then Return MyMeasure.DefaultFormatString
        If Not MyMeasure.IsNumeric Then Return String.Empty

        MyString = String.Empty
        ' Only an AdomdClient Cell or a StaticCell supplies a formatted value. Any other cell
        ' object, or one with no value, yields an empty format.
        If MyObject.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then
            MyCell = CType(MyObject, Microsoft.AnalysisServices.AdomdClient.Cell)
            If MyCell IsNot Nothing AndAlso MyCell.Value IsNot Nothing Then
                MyString = MyCell.FormattedValue
            End If
        ElseIf MyObject.GetType Is GetType(Cydalio.Olap.Data.StaticCell) Then
            sc = CType(MyObject, Cydalio.Olap.Data.StaticCell)
            If Not String.IsNullOrEmpty(sc.FV) Then
                MyString = sc.FV
            End If
        End If

        If String.IsNullOrEmpty(MyString) Then Return String.Empty

        IsPercentage = False
        ' The percent sign is removed so it does not interfere with the separator handling, and it
        ' is re-appended at the end. For example, "12.5%" becomes "00.0%".
        If MyString.Contains("%") Then
            MyString = Replace(MyString, "%", "")
            IsPercentage = True
        End If

        ' Every digit becomes 0 and the minus sign is dropped, turning the displayed value into a
        ' pattern. For example, "-1,234.56" becomes "0,000.00".
        MyString = Replace(MyString, "1", "0")
        MyString = Replace(MyString, "2", "0")
        MyString = Replace(MyString, "3", "0")
        MyString = Replace(MyString, "4", "0")
        MyString = Replace(MyString, "5", "0")
        MyString = Replace(MyString, "6", "0")
        MyString = Replace(MyString, "7", "0")
        MyString = Replace(MyString, "8", "0")
        MyString = Replace(MyString, "9", "0")
        MyString = Replace(MyString, "-", "")

        ' InStr is 1-based and returns 0 when the decimal separator is absent. The split uses the
        ' thread's CurrentCulture, while the replacements below use Application.CurrentCulture.
        DecimalPos = InStr(MyString, System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
        If DecimalPos > 0 Then
            ' Worked example under Spanish separators: "-1.234,56" becomes "0.000,00". DecimalPos
            ' is 6, so IntegerPart "0.000" becomes "0,000" and DecimalPart ",00" becomes ".00",
            ' giving "0,000.00".
            IntegerPart = Strings.Left(MyString, DecimalPos - 1)
            DecimalPart = Mid(MyString, DecimalPos)
            ' Group separators in the integer part are rewritten as commas and the decimal
            ' separator as a period, so the pattern always uses "," for grouping and "." for
            ' decimals.
            IntegerPart = Replace(IntegerPart, Application.CurrentCulture.NumberFormat.NumberGroupSeparator, ",")
            DecimalPart = Replace(DecimalPart, Application.CurrentCulture.NumberFormat.NumberDecimalSeparator, ".")
            MyString = IntegerPart & DecimalPart
        Else
            ' With no decimal part, only the group separators are normalized. For example, "1.234"
            ' under Spanish separators becomes "0,000".
            MyString = Replace(MyString, Application.CurrentCulture.NumberFormat.NumberGroupSeparator, ",")
        End If

        ' The string can end up empty here if the formatted value held only a minus or percent
        ' sign.
        If String.IsNullOrEmpty(MyString) Then Return String.Empty
        If IsPercentage Then Return MyString & "%"
        Return MyString
    End Function

End Class
