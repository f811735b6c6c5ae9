' Writes parts of the pivot's current state into XML nodes for a given PivotQuery: parameters,
' cell notes, show modes with their sparklines, and measures. Each method gets its target node
' from a matching Get...Node helper and clears that node's children. It then joins each item's XML
' text in collection order and stores the result as one CDATA child through AddCDataToNode.
' Sparklines are saved only from inside SavePivotShowModes, when at least one show mode is Left,
' Right, Top or Bottom. Exceptions are caught and discarded, so a failure after the clear can
' leave a node without its previous content.
Imports System.Text
Imports System.Xml.XPath
Imports System.xml
Imports System.Drawing.Printing
Imports System.Drawing

Imports Cydalio.Common
Imports Cydalio.Common.Utils
Imports Cydalio.Common.ImageUtil
Imports Cydalio.DBServer
Imports Cydalio.DBServer.Utils
Imports Cydalio.Solutions
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.C1Report
Imports Cydalio.Win.Drawing
Imports C1.Win.C1FlexGrid

Namespace Win.OLAP



    Partial Public MustInherit Class PivotTable
        Inherits C1.Win.C1FlexGrid.C1FlexGrid
        Implements IPivotStyle
        Implements IPivotProperty
        Implements IOlapInfo
        Implements ILocalization
        Implements IQueryHistory
        Implements IQuery
        Implements IColorSchema
        Implements IQueryPivot
        Implements IPivotTableStyle
        Implements ISparklineInfo
        Implements ILicense
        Implements INewWindow
        Implements ISuperToolTip
        Implements IPivotTable
        Implements IImageList
        Implements IQueryStatistics



#Region "Methods"


        ''' <summary>
        ''' Does nothing when PivotParameters is Nothing. When the list is empty, the node is still
        ''' cleared but no CDATA is added, so previously saved parameters are removed.
        ''' </summary>
        Protected Overridable Sub SavePivotParameters(ByVal MyPivotQuery As PivotQuery)
            Try
                If PivotParameters IsNot Nothing Then
                    Dim ParNode As XmlNode = GetPivotParametersNode(MyPivotQuery)
                    If ParNode IsNot Nothing Then
                        ' Clearing before writing stops repeated saves from piling up duplicate
                        ' content in the same node.
                        ClearChildNodes(ParNode)

                        If PivotParameters.Count > 0 Then
                            Dim Info As New StringBuilder(String.Empty)
                            For Each xPar As PivotParameter In PivotParameters
                                ' Each parameter adds its own XML fragment, so the CDATA text is
                                ' the fragments joined with no separator.
                                Info.Append(xPar.GetXmlNodeInnerXml)
                            Next
                            AddCDataToNode(ParNode, Info.ToString)

                        End If
                    End If
                End If

            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' The note source depends on QueryMode: PivotDS for a new query, StoredPivotDS for a
        ''' stored query, and nothing for any other mode. Unlike parameters, a missing or empty note
        ''' collection returns before the node is touched, so previously saved notes stay in place.
        ''' </summary>
        Protected Overridable Sub SaveCellNotes(ByVal MyPivotQuery As PivotQuery)
            If QueryMode = QueryUsageMode.NewQuery Then

                If PivotDS Is Nothing Then Return

                If PivotDS.PivotCellNotes Is Nothing Then Return

                If PivotDS.PivotCellNotes.Count <= 0 Then Return

                Try
                    Dim RepNode As XmlNode = GetPivotCellNotesNode(MyPivotQuery)

                    If RepNode IsNot Nothing Then
                        ClearChildNodes(RepNode)

                        Dim Info As New StringBuilder(String.Empty)
                        For Each r As PivotCellNote In PivotDS.PivotCellNotes
                            Info.Append(r.GetXmlNodeInnerXml)
                        Next
                        AddCDataToNode(RepNode, Info.ToString)

                    End If

                Catch ex As Exception
                End Try

            ElseIf QueryMode = QueryUsageMode.StoredQuery Then

                ' These checks repeat the new-query branch but read the stored data source.
                If StoredPivotDS Is Nothing Then Return

                If StoredPivotDS.PivotCellNotes Is Nothing Then Return

                If StoredPivotDS.PivotCellNotes.Count <= 0 Then Return

                Try
                    Dim RepNode As XmlNode = GetPivotCellNotesNode(MyPivotQuery)

                    If RepNode IsNot Nothing Then
                        ClearChildNodes(RepNode)

                        Dim Info As New StringBuilder(String.Empty)
                        For Each r As PivotCellNote In StoredPivotDS.PivotCellNotes
                            Info.Append(r.GetXmlNodeInnerXml)
                        Next
                        AddCDataToNode(RepNode, Info.ToString)

                    End If

                Catch ex As Exception
                End Try
            End If
        End Sub

        ''' <summary>
        ''' IsSaved records whether any show mode sits on one of the four edge positions. Only then
        ''' is SaveSparklines called once the loop ends.
        ''' </summary>
        Protected Overridable Sub SavePivotShowModes(ByVal MyPivotQuery As PivotQuery)
            Dim IsSaved As Boolean = False
            Try
                ' With no show modes, neither the show-mode node nor the sparkline node is
                ' touched.
                If PivotShowModes.Count > 0 Then
                    Dim RepNode As XmlNode = GetPivotShowModesNode(MyPivotQuery)

                    If RepNode IsNot Nothing Then
                        ClearChildNodes(RepNode)

                        Dim ShowModeInfo As New StringBuilder(String.Empty)
                        For Each SM As CalculatedRowCol In PivotShowModes
                            ShowModeInfo.Append(SM.ToString)
                            ' For example, show modes [Left, a non-edge mode] set IsSaved on the
                            ' first entry. The text of both entries is still appended.
                            Select Case SM.PivotShowMode
                                Case PivotShowMode.Left
                                    IsSaved = True
                                Case PivotShowMode.Right
                                    IsSaved = True
                                Case PivotShowMode.Top
                                    IsSaved = True
                                Case PivotShowMode.Bottom
                                    IsSaved = True
                            End Select
                        Next
                        AddCDataToNode(RepNode, ShowModeInfo.ToString)

                    End If
                End If
                ' This call sits outside the node check. Sparklines are therefore still saved when
                ' GetPivotShowModesNode returns Nothing, as long as an edge mode exists.
                If IsSaved Then
                    SaveSparklines(MyPivotQuery)
                End If


            Catch ex As Exception
            End Try


        End Sub

        ''' <summary>
        ''' For each edge show mode, appends every sparkline whose Position matches that edge. For
        ''' example, modes Left then Right with sparklines A (Left), B (Right), C (Left) are written
        ''' in the order A, C, B. Two show modes on the same edge would write the matching
        ''' sparklines twice. Show modes that are not on an edge add nothing.
        ''' </summary>
        Protected Overridable Sub SaveSparklines(ByVal MyPivotQuery As PivotQuery)
            Try

                If PivotShowModes.Count > 0 Then
                    Dim RepNode As XmlNode = GetSparklinesNode(MyPivotQuery)

                    If RepNode IsNot Nothing Then
                        ClearChildNodes(RepNode)

                        Dim ShowModeInfo As New StringBuilder(String.Empty)
                        For Each SM As CalculatedRowCol In PivotShowModes
                            Select Case SM.PivotShowMode
                                Case PivotShowMode.Left

                                    For Each sparkline As SparklineInfo In Sparklines
                                        ' Continue For skips sparklines on other edges, so each
                                        ' pass writes only the ones for this mode's side.
                                        If sparkline.Position <> SparklinePosition.Left Then
                                            Continue For
                                        End If
                                        ShowModeInfo.Append("<Sparkline>")
                                        ' Replace puts the value field in place of the XXX
                                        ' placeholder. A ValueField of "Sales" gives
                                        ' <Value><![CDATA[Sales]]></Value> inside a Sparkline
                                        ' element.
                                        ShowModeInfo.Append(Replace("<Value><![CDATA[XXX]]></Value>", "XXX", sparkline.ValueField))
                                        ShowModeInfo.Append("</Sparkline>")
                                    Next


                                Case PivotShowMode.Right
                                    For Each sparkline As SparklineInfo In Sparklines
                                        If sparkline.Position <> SparklinePosition.Right Then
                                            Continue For
                                        End If
                                        ShowModeInfo.Append("<Sparkline>")
                                        ShowModeInfo.Append(Replace("<Value><![CDATA[XXX]]></Value>", "XXX", sparkline.ValueField))
                                        ShowModeInfo.Append("</Sparkline>")
                                    Next

                                Case PivotShowMode.Top
                                    For Each sparkline As SparklineInfo In Sparklines
                                        If sparkline.Position <> SparklinePosition.Top Then
                                            Continue For
                                        End If
                                        ShowModeInfo.Append("<Sparkline>")
                                        ShowModeInfo.Append(Replace("<Value><![CDATA[XXX]]></Value>", "XXX", sparkline.ValueField))
                                        ShowModeInfo.Append("</Sparkline>")
                                    Next
                                Case PivotShowMode.Bottom
                                    For Each sparkline As SparklineInfo In Sparklines
                                        If sparkline.Position <> SparklinePosition.Bottom Then
                                            Continue For
                                        End If
                                        ShowModeInfo.Append("<Sparkline>")
                                        ShowModeInfo.Append(Replace("<Value><![CDATA[XXX]]></Value>", "XXX", sparkline.ValueField))
                                        ShowModeInfo.Append("</Sparkline>")
                                    Next
                            End Select
                        Next
                        ' All Sparkline elements go into the node together as a single CDATA
                        ' block, as with the other saves.
                        AddCDataToNode(RepNode, ShowModeInfo.ToString)

                    End If
                End If


            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Follows the same pattern as SavePivotParameters. A Nothing list skips the save, while an
        ''' empty list clears the node and writes nothing.
        ''' </summary>
        Protected Overridable Sub SavePivotMeasures(ByVal MyPivotQuery As PivotQuery)
            Try
                If PivotMeasures IsNot Nothing Then
                    Dim RepNode As XmlNode = GetPivotMeasuresNode(MyPivotQuery)
                    If RepNode IsNot Nothing Then
                        ClearChildNodes(RepNode)

                        Dim Info As New StringBuilder(String.Empty)
                        For Each R As PivotMeasure In PivotMeasures
                            Info.Append(R.GetXmlNodeInnerXml)
                        Next
                        ' Measures are stored in the order PivotMeasures enumerates them.
                        AddCDataToNode(RepNode, Info.ToString)

                    End If
                End If

            Catch ex As Exception
            End Try
        End Sub

#End Region

    End Class
End Namespace
