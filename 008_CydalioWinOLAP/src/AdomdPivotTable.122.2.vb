' Asks the user to pick members of one hierarchy in a design dialog and returns the confirmed
' choice. The dialog is first loaded with the members that the current query already places on
' that hierarchy's column or row axis.
Imports Cydalio.Olap.Queries.Adomd
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Security.Win

Imports System.Windows.Forms
Imports C1.Win.C1Chart

''' <summary>
''' Represents a Windows control for viewing and manuipulating Pivot Tables.
''' </summary>
''' <remarks></remarks>
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Function GetAddRemoveMembers(ByVal MyHierarchy As Hierarchy) As ParserObjects
        Dim Result As New ParserObjects
        Dim AxisIndex As PivotAxisIndex = GetTableAxisIndex(MyHierarchy)
        Dim AxisMembers As New ParserObjects
        ' A hierarchy on neither columns nor rows opens the dialog with an empty member list.
        Select Case AxisIndex
            Case PivotAxisIndex.Columns
                AxisMembers = CType(Me.Query.Columns.Members(MyHierarchy.UniqueName), ParserObjects)
            Case PivotAxisIndex.Rows
                AxisMembers = CType(Me.Query.Rows.Members(MyHierarchy.UniqueName), ParserObjects)
        End Select
        Using Dialog As New Source.DialogDesignHierarchy(Me, MyHierarchy, Me.PivotData, Me.ImageList16, Me.ColorSchema, Me)
            ' Parent-child hierarchies are loaded through their own dialog method.
            If MyHierarchy.IsParentChildHierarchy Then
                Dialog.LoadParentChildMembers(AxisMembers)
            Else
                Dialog.LoadMembers(AxisMembers)
            End If
            Dialog.ShowDialog()
            If Dialog.Confirmed Then
                Result = CType(Dialog.SelectedMembers, ParserObjects)
            End If
        End Using
        ' If the dialog is not confirmed, an empty collection is returned instead of Nothing.
        Return Result
    End Function

End Class
