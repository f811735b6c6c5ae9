' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1SuperTooltip
Imports Cydalio.Common
Imports Cydalio.Common.EnumStrings
Imports Cydalio.DBServer
Imports Cydalio.Math
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors

Namespace Win.OLAP
Partial Public MustInherit Class PivotTable

' Moved out of PivotTable.5.vb: RowCount and ColumnCount as first written, for a Query usage mode with a QueryResult
' and a StaticData table that exist nowhere in this program; PivotTable.Gaps.vb reads them from PivotData.

    Public ReadOnly Property RowCount() As Integer
        Get
            Dim mvarReturnValue As Integer
            Dim bol1, bol2 As Boolean

            ' Query usage mode reads its sizes from QueryResult; every other mode reads them from
            ' StaticData.
            bol1 = Me.QueryUsageMode = QueryUsageMode.Query

            If bol1 Then
                bol2 = Me.QueryResult Is Nothing
                If Not bol2 Then
                    mvarReturnValue = Me.QueryResult.RowCount
                Else
                    mvarReturnValue = 0
                End If
            Else
                bol2 = Me.StaticData Is Nothing
                If Not bol2 Then
                    ' bol2 is reused here to test whether there is at least one axis.
                    bol2 = Me.StaticData.Axes.Count > 0
                    If bol2 Then
                        ' The number of hierarchies on axis 0 is subtracted from the row count;
                        ' for example, 25 rows and 2 hierarchies give 23.
                        mvarReturnValue = Me.StaticData.Rows.Count - Me.StaticData.Axes(0).Hierarchies.Count
                    Else
                        ' Without any axis the count is 0.
                        mvarReturnValue = 0
                    End If
                Else
                    mvarReturnValue = 0
                End If
            End If

            Return mvarReturnValue
        End Get
    End Property

    Public ReadOnly Property ColumnCount() As Integer
        Get
            Dim mvarReturnValue As Integer
            Dim bol1, bol2 As Boolean

            bol1 = Me.QueryUsageMode = QueryUsageMode.Query

            If bol1 Then
                bol2 = Me.QueryResult Is Nothing
                If Not bol2 Then
                    mvarReturnValue = Me.QueryResult.ColumnCount
                Else
                    mvarReturnValue = 0
                End If
            Else
                bol2 = Me.StaticData Is Nothing
                If Not bol2 Then
                    ' At least two axes are required because axis 1 is read below.
                    bol2 = Me.StaticData.Axes.Count > 1
                    If bol2 Then
                        ' The number of hierarchies on axis 1 is subtracted from the column count;
                        ' for example, 10 columns and 3 hierarchies give 7.
                        mvarReturnValue = Me.StaticData.Columns.Count - Me.StaticData.Axes(1).Hierarchies.Count
                    Else
                        mvarReturnValue = 0
                    End If
                Else
                    mvarReturnValue = 0
                End If
            End If

            Return mvarReturnValue

        End Get

    End Property

End Class
End Namespace
