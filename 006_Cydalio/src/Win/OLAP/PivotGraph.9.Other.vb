' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports System.Windows.Forms
Imports Cydalio.Common
Imports Cydalio.Common.DateTimeCalendar
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Strings
Imports Cydalio.Common.Graph
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Common.SuperToolTip
Imports Cydalio.Olap.Data
Imports Cydalio.Outlook.Data
Imports Cydalio.BIAnalysis.Segmentation
Imports C1.Win.C1Chart

Namespace Win.OLAP
    Partial Public MustInherit Class PivotGraph

' Moved out of PivotGraph.9.vb: IsAxisXAvailable and IsAxisYAvailable (nothing reads them) test a RowSet and a ColumnSet of the pivot table that exist nowhere in this program.

        Public ReadOnly Property IsAxisXAvailable() As Boolean
            Get
                ' Owners that are not a PivotTable, such as a RankTrendTable or
                ' SegmentationControl, always give False here.
                If Me.PivotTable Is Nothing Then
                    Return False
                ElseIf Me.PivotTable.RowSet Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
        End Property

        Public ReadOnly Property IsAxisYAvailable() As Boolean
            Get
                ' As with the X-axis, only a PivotTable owner with a column set counts.
                If Me.PivotTable Is Nothing Then
                    Return False
                ElseIf Me.PivotTable.ColumnSet Is Nothing Then
                    Return False
                Else
                    Return True
                End If
            End Get
        End Property

End Class
End Namespace
