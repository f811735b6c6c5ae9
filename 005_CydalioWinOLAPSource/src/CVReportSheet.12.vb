' Finds the panels that follow a given panel in the sheet's ordered cascade list. The default
' property returns every panel after the source panel. NextPivotTablePanels narrows that result to
' panels whose first child control is a PivotTable. Both properties fill the list through
' PrepareCascadePanels before they read it.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports Cydalio.BIAnalysis.DataMining
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.ReportingServices
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

Partial Public MustInherit Class CVReportSheet
    Inherits C1.Win.C1Command.C1DockingTabPage
    Implements IColorSchema, ILocalization

#Region " Members "
#Region " Public "

#End Region
#End Region

#Region " Properties "
    ''' <summary>
    ''' The source is matched by Name, and the first match wins. Nothing is returned when no panel
    ''' matches, when the match is the last panel, or when the list is still empty after preparing
    ''' it. For example, with A, B, C and source B the result is {C}, and with source C it is
    ''' Nothing.
    ''' </summary>
    Default Public ReadOnly Property NextCascadePanels( _
            ByVal MySource As SmartPanel) As CascadePanels
        Get
            Dim MyCascade As CascadePanels = New CascadePanels
            Dim MyIndex As Integer
            Dim MyNext As Integer

            ' The list is prepared here only when it is empty.
            If Me.CascadePanels.Count <= 0 Then
                Me.PrepareCascadePanels()
            End If
            If Me.CascadePanels.Count > 0 Then
                For MyIndex = 0 To Me.CascadePanels.Count - 1
                    If Me.CascadePanels(MyIndex).Name.Equals(MySource.Name) Then
                        If MyIndex < Me.CascadePanels.Count - 1 Then
                            For MyNext = MyIndex + 1 To Me.CascadePanels.Count - 1
                                MyCascade.Add(Me.CascadePanels(MyNext))
                            Next
                            Return MyCascade
                        End If
                    End If
                Next
            End If
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property NextPivotTablePanels( _
            ByVal MySource As SmartPanel) As CascadePanels
        Get
            ' This property prepares the list every time, so the empty check in the default
            ' property normally finds a filled list.
            Me.PrepareCascadePanels()

            Dim MyIntermediate As CascadePanels = _
                    Me.NextCascadePanels(MySource)
            Dim MyCascade As CascadePanels = Nothing
            Dim MyTable As PivotTable

            If MyIntermediate Is Nothing Then
                Return Nothing
            End If
            If MyIntermediate.Count <= 0 Then
                Return Nothing
            End If
            MyCascade = New CascadePanels
            For Each MyPanel As SmartPanel In MyIntermediate
                Dim HasData As Boolean = _
                        (MyPanel.Controls.Count > 0)

                ' Only the first child control is tested. A panel with no controls, or one whose
                ' first control is not a PivotTable, is left out.
                If HasData Then
                    MyTable = _
                            (TryCast(MyPanel.Controls(0), _
                            PivotTable))
                    If Not MyTable Is Nothing Then
                        MyCascade.Add(MyPanel)
                    End If
                End If
            Next
            ' This can be an empty collection rather than Nothing when no following panel holds a
            ' PivotTable.
            Return MyCascade
        End Get
    End Property
#End Region
End Class
