' Adds private handlers with the standard sender and EventArgs signature to the pivot table, for
' "More" and "More with parent" actions on levels, sets and members; each one returns at once, so
' raising it changes no table or grid state.
Imports Cydalio.OlapParser
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Connectors.Olap
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Olap.Data


Imports C1.Win.C1FlexGrid
Imports System.Runtime.InteropServices


Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "DrillCell"




    Private Sub DDLevelMoreClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Return
    End Sub

    Private Sub DDSetMoreClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Return
    End Sub

    ''' <summary>
    ''' The WithParent handlers share the plain ones' signature, so either can be attached to any
    ''' EventHandler event.
    ''' </summary>
    Private Sub DDLevelMoreWithParentClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Return
    End Sub

    Private Sub DDSetMoreWithParentClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Return
    End Sub

    Private Sub DDMemberMoreWithParentClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Return
    End Sub


#End Region

#Region "Setting Level fgCell"


    Private Sub DDMemberMoreClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Return
    End Sub


#End Region


End Class
