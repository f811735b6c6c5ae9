' Marks tree view nodes as selected when the measure, pivot measure or calculated member in a
' node's Tag matches an object held in mParserObjects. SelectTreeViewNodes walks a node collection
' depth first. It compares each tagged node with the parser objects of the same type through
' PropertyCompare and passes matches to SetNodeProperties. mParserObjects is only read here, so it
' must be filled before the walk starts.
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Common
Imports Cydalio.Win.OLAP.Common
Imports OlapDB = Cydalio.Connectors.Olap
Imports OlapParser = Cydalio.OlapParser
Imports Cydalio.Win.OLAP.Data
Imports Cydalio.OlapResultData

Imports System.Linq

Namespace Win.OLAP.Source
Partial Public Class DialogDesignHierarchy
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements ISuperToolTip
    Implements IColorSchema
    
    ''' <summary>
    ''' Called again on each node's child collection, so one call on the root collection covers
    ''' every reachable level of the tree.
    ''' </summary>
    Private Sub SelectTreeViewNodes(ByVal MyNodes As TreeNodeCollection)
        Dim fIsSelected As Boolean
        Dim fMsrNd1 As OlapDB.Measure
        Dim fMsrNd2 As OlapDB.Measure

        Dim fPivotMeasure1 As PivotMeasure
        Dim fPivotMeasure2 As PivotMeasure

        Dim fCalcMsrNd1 As OlapDB.CalculatedMember
        Dim fCalcMsrNd2 As OlapDB.CalculatedMember

        Dim fNode As TreeNode
        Dim fParser2 As OlapParser.ParserObject

        For Each fNode In MyNodes
            ' A node without a Tag is skipped along with all of its children, because the
            ' recursive call below sits inside the Else branch.
            If fNode.Tag Is Nothing Then
                'ignore that node
            Else
                ' GetType Is checks the exact runtime type, so a Tag of a derived type matches
                ' none of the three branches, though its children are still visited.
                If fNode.Tag.GetType Is GetType(OlapDB.Measure) Then
                    fMsrNd1 = DirectCast(fNode.Tag, OlapDB.Measure)
                    For Each fParser2 In mParserObjects
                        fMsrNd2 = TryCast(fParser2, OlapDB.Measure)
                        If fMsrNd2 IsNot Nothing Then
                            fIsSelected = PropertyCompare(fMsrNd1, fMsrNd2)
                            If fIsSelected = True Then
                                'select that node
                                SetNodeProperties(fNode, True)
                                ' Exit For stops at the first matching parser object, so a node is
                                ' marked once even when several parser objects compare equal to
                                ' it.
                                Exit For
                            End If
                        End If
                    Next fParser2
                ElseIf fNode.Tag.GetType Is GetType(PivotMeasure) Then
                    fPivotMeasure1 = DirectCast(fNode.Tag, PivotMeasure)
                    For Each fParser2 In mParserObjects
                        fPivotMeasure2 = TryCast(fParser2, PivotMeasure)
                        If fPivotMeasure2 IsNot Nothing Then
                            fIsSelected = PropertyCompare(fPivotMeasure1, fPivotMeasure2)
                            If fIsSelected = True Then
                                'select that node
                                SetNodeProperties(fNode, True)
                                Exit For
                            End If
                        End If
                    Next fParser2
                ElseIf fNode.Tag.GetType Is GetType(OlapDB.CalculatedMember) Then
                    fCalcMsrNd1 = DirectCast(fNode.Tag, OlapDB.CalculatedMember)
                    For Each fParser2 In mParserObjects
                        fCalcMsrNd2 = TryCast(fParser2, OlapDB.CalculatedMember)
                        If fCalcMsrNd2 IsNot Nothing Then
                            fIsSelected = PropertyCompare(fCalcMsrNd1, fCalcMsrNd2)
                            If fIsSelected = True Then
                                'select that node
                                SetNodeProperties(fNode, True)
                                Exit For
                            End If
                        End If
                    Next fParser2
                End If
                If fNode.Nodes.Count > 0 Then
                    ' A single child whose text is exactly _node_Dummy_ (case-sensitive compare)
                    ' is treated as a placeholder and not descended into.
                    If fNode.Nodes.Count = 1 AndAlso String.Compare(fNode.Nodes(0).Text, "_node_Dummy_", False) = 0 Then
                        'Ignore this
                    Else
                        SelectTreeViewNodes(fNode.Nodes)
                    End If
                End If
            End If
        Next fNode
    End Sub
End Class
End Namespace
