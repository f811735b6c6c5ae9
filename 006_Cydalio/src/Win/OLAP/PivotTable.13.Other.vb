Imports System.Data.OleDb


Imports Cydalio.Common
Imports Cydalio.Olap.Design
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Server

Imports C1.Win.C1FlexGrid

Imports System.Windows.Forms

Imports Cydalio.Win.Controls.Report

Namespace Win.OLAP
    Partial Public MustInherit Class PivotTable
        Inherits C1.Win.C1FlexGrid.C1FlexGrid

' Moved out of PivotTable.13.vb: FixedColumnWidth is written against another design of the class
' (names that exist nowhere in this program); nothing calls them, so they stay out of the build (README).

        Protected Property FixedColumnWidth() As Integer
            Get
                ' When sizes are not kept, any stored width is ignored rather than cleared, so it
                ' comes back if KeepColumnSizes is turned on again.
                If Not Me.KeepColumnSizes Then
                    ' -1 stands for no stored size.
                    Return -1
                End If

                Dim pv As PivotProperty = Me.PivotProperties.Item("FixedColumnWidth")
                If Not pv Is Nothing AndAlso Not pv.Value Is Nothing Then
                    Return CInt(pv.Value)
                End If

                Return -1

            End Get

            Set(ByVal value As Integer)
                ' The value is dropped silently when column sizes are not kept; a later read then
                ' returns -1.
                If Me.KeepColumnSizes Then
                    Me.PivotProperties.SetProperty("FixedColumnWidth", GetType(Integer), value)
                End If
            End Set
        End Property

End Class
End Namespace
