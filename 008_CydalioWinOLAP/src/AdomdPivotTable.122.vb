' Serializes a SmartTable into an XML fragment string. It writes a Data element carrying the row
' and column counts, with one R element per row and one CDATA-wrapped C cell per column. When
' static axes exist, it then writes a sibling Meta element that nests each axis's hierarchies and
' their levels. Every cell and metadata value passes through GetS before it is embedded.
Imports System.Text
Imports Adomd = Microsoft.AnalysisServices.AdomdClient

Imports Cydalio.Olap.Adomd
Imports Cydalio.Common

Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Base

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Methods"

    Private Function SerializeSmartTableToXMLString(ByVal MySmartTable As SmartTable) As String
        Dim _StrBuilder As StringBuilder
        Dim _XMLString As String

        Try
            ' A missing table produces an empty string instead of markup.
            If MySmartTable Is Nothing Then
                Return String.Empty
            End If

            _StrBuilder = New System.Text.StringBuilder(String.Empty)

            ' The column count comes from the helper rather than from each row, so every row emits
            ' the same number of cells. For example, 3 rows and 4 columns give R="3" C="4" and
            ' twelve C elements.
            Dim _ColCount As Integer = SmartTableHelper.GetTotalColumnCount(MySmartTable)

            _StrBuilder.Append("<Data R=""$R"" C=""$C"" >".Replace("$R", HelperRoutines.Decimal.ToString(MySmartTable.RowCount)).Replace("$C", HelperRoutines.Decimal.ToString(_ColCount)))

            Dim mySmartRow As SmartRow
            Dim I As Integer
            For Each mySmartRow In MySmartTable
                _StrBuilder.Append("<R>")
                For I = 0 To _ColCount - 1
                    ' Each row is indexed at every position up to the total count, so rows must
                    ' hold at least that many items.
                    _StrBuilder.Append("<C><![CDATA[XXX]]></C>".Replace("XXX", Me.GetS(mySmartRow.Item(I))))
                Next
                _StrBuilder.Append("</R>")
            Next
            _StrBuilder.Append("</Data>")
            ' With no static axes the Meta element is left out entirely.
            If MySmartTable.StaticAxes.Count > 0 Then
                _StrBuilder.Append("<Meta>")
                For Each _StaticAxis As StaticAxis In MySmartTable.StaticAxes
                    _StrBuilder.Append("<StaticAxis>")
                    For Each _StaticHierarchy As StaticHierarchy In _StaticAxis
                        _StrBuilder.Append("<StaticHierarchy>")
                        _StrBuilder.Append("<SH><![CDATA[XXX]]></SH>".Replace("XXX", Me.GetS(_StaticHierarchy)))
                        For Each _StaticLevel As StaticLevel In _StaticHierarchy
                            _StrBuilder.Append("<StaticLevel>")
                            _StrBuilder.Append("<SL><![CDATA[XXX]]></SL>".Replace("XXX", Me.GetS(_StaticLevel)))
                            _StrBuilder.Append("</StaticLevel>")
                        Next
                        _StrBuilder.Append("</StaticHierarchy>")
                    Next
                    _StrBuilder.Append("</StaticAxis>")
                Next
                _StrBuilder.Append("</Meta>")
            End If

            _XMLString = _StrBuilder.ToString
        Catch ex As Exception
            _XMLString = String.Empty
            ' The exception is rethrown, so the empty assignment above is never returned to
            ' callers.
            Throw
        End Try
        Return _XMLString
    End Function

#End Region
End Class
