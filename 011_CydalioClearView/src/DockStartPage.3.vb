' Restores the start page's group captions, styles and custom nodes from the layout XML held by
' the start page report, after first resetting the page to its default state. The XML's level
' elements are matched by position. The first level is passed over. Levels two to seven feed six
' fixed groups: worksheets, reports, tools, tool canvases, parameter sets and markers. Any later
' level creates a new report group. In each level, the first node carries the group's caption and
' style, and every later node becomes a custom node. Finally, every level and node in the start
' page control gets its Owner and Level references set.
#Region "Imports"

Imports System
Imports System.Xml
Imports System.Drawing
Imports System.Windows.Forms
Imports C1.C1Excel
Imports C1.Win.C1Command

Imports Cydalio.Common
Imports Cydalio.Common.IO

Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors

Imports PowerPanels.Repositories

#End Region

Partial Public Class DockStartPage
    Inherits C1DockingTabPage
    Implements ISuperToolTip, IColorSchema, ILicense

#Region " Laying out the Control State "

    ''' <summary>
    ''' Must be called after StartPageReport is assigned, because the stored layout is read from it;
    ''' without a report or layout, the page is left in its reset state.
    ''' </summary>
    Friend Sub InitialiseControlState()

        ' The reset runs before any of the early returns, so the page goes back to defaults even
        ' when no layout is stored.
        Me.ResetControlState()

        ' Each early return here also skips the Owner and Level wiring further down; that wiring
        ' only runs when a non-empty layout string is present.
        If Me.StartPageReport Is Nothing Then Return

        If Me.StartPageReport.LayoutXML Is Nothing Then Return

        Dim StartPageXML As String = CStr(StartPageReport.LayoutXML)

        If String.IsNullOrEmpty(StartPageXML) Then Return

        Dim DocumentXML As XmlNode

        ' Any exception while parsing or applying the layout ends loading silently; groups and
        ' nodes added before the failure stay on the page.
        Try

            DocumentXML = GetDocumentXML(StartPageXML)

            ' The levels element is located by the StartPageLevels type name, so renaming that
            ' class would stop saved layouts from loading.
            Dim LevelsXML As XmlNode = DocumentXML.SelectSingleNode(GetType(StartPageLevels).Name)
            ' Reused for both the Caption and Style lookups of each group header node.
            Dim CaptionXML As XmlNode = Nothing

            ' At least seven children are needed, so one per fixed group plus the first level,
            ' before anything is applied; a shorter layout leaves every group at its defaults.
            If Not LevelsXML Is Nothing AndAlso LevelsXML.ChildNodes.Count >= 7 Then

                ' One-based position of the current child under the levels element. It is
                ' incremented before the name check, so a child with another name still takes up a
                ' position.
                Dim NodeIndex As Integer = 0
                For Each StartPageLevelXML As XmlNode In LevelsXML.ChildNodes

                    NodeIndex += 1

                    ' Only children named after the StartPageLevel type are processed; the count
                    ' test here is on the levels element, not on this level.
                    If String.Equals(StartPageLevelXML.Name, GetType(StartPageLevel).Name) AndAlso Not StartPageLevelXML.ChildNodes Is Nothing AndAlso _
                        LevelsXML.ChildNodes.Count > 0 Then

                        Dim StartPageNodesXML As XmlNode = StartPageLevelXML.SelectSingleNode(GetType(StartPageNodes).Name)

                        If Not StartPageNodesXML Is Nothing AndAlso StartPageNodesXML.ChildNodes.Count > 0 Then

                            ' One-based position of the node within its level; position 1 is the
                            ' group header and the rest are content nodes.
                            Dim NestIndex As Integer = 0
                            For Each StartPageNodeXML As XmlNode In StartPageNodesXML.ChildNodes

                                NestIndex += 1

                                ' Example: the third child (NodeIndex 3) writes to ReportsGroup
                                ' and ReportsLevel, and the eighth child (NodeIndex 8) creates a
                                ' new report group.
                                Select Case NodeIndex
                                    Case 2

                                        ' A missing or empty Caption or Style element leaves the
                                        ' group's current value unchanged rather than blanking it.
                                        If NestIndex = 1 Then
                                            CaptionXML = StartPageNodeXML.SelectSingleNode("Caption")
                                            If Not CaptionXML Is Nothing AndAlso Not String.IsNullOrEmpty(CaptionXML.InnerText) Then
                                                Me.WorksheetsGroup.Caption = CaptionXML.InnerText
                                            End If
                                            CaptionXML = StartPageNodeXML.SelectSingleNode("Style")
                                            If Not CaptionXML Is Nothing AndAlso Not String.IsNullOrEmpty(CaptionXML.InnerText) Then
                                                Me.WorksheetsGroup.Style = CaptionXML.InnerText
                                            End If
                                        ElseIf NestIndex > 1 Then
                                            ' CreateStartPageNode may return Nothing for a node it
                                            ' cannot build; that node is skipped and the rest of
                                            ' the level still loads.
                                            Dim Node As StartPageNode = CreateStartPageNode(StartPageNodeXML)
                                            If Not Node Is Nothing Then
                                                ' Marked as custom to set it apart from the nodes
                                                ' the page creates by default.
                                                Node.IsCustom = True
                                                Me.WorksheetsLevel.Nodes.Add(Node)
                                            End If
                                        End If

                                    Case 3

                                        If NestIndex = 1 Then
                                            CaptionXML = StartPageNodeXML.SelectSingleNode("Caption")
                                            If Not CaptionXML Is Nothing AndAlso Not String.IsNullOrEmpty(CaptionXML.InnerText) Then
                                                Me.ReportsGroup.Caption = CaptionXML.InnerText
                                            End If
                                            CaptionXML = StartPageNodeXML.SelectSingleNode("Style")
                                            If Not CaptionXML Is Nothing AndAlso Not String.IsNullOrEmpty(CaptionXML.InnerText) Then
                                                Me.ReportsGroup.Style = CaptionXML.InnerText
                                            End If
                                        ElseIf NestIndex > 1 Then
                                            Dim Node As StartPageNode = CreateStartPageNode(StartPageNodeXML)
                                            If Not Node Is Nothing Then
                                                Node.IsCustom = True
                                                Me.ReportsLevel.Nodes.Add(Node)
                                            End If
                                        End If

                                    Case 4

                                        If NestIndex = 1 Then
                                            CaptionXML = StartPageNodeXML.SelectSingleNode("Caption")
                                            If Not CaptionXML Is Nothing AndAlso Not String.IsNullOrEmpty(CaptionXML.InnerText) Then
                                                Me.ToolsGroup.Caption = CaptionXML.InnerText
                                            End If
                                            CaptionXML = StartPageNodeXML.SelectSingleNode("Style")
                                            If Not CaptionXML Is Nothing AndAlso Not String.IsNullOrEmpty(CaptionXML.InnerText) Then
                                                Me.ToolsGroup.Style = CaptionXML.InnerText
                                            End If
                                        ElseIf NestIndex > 1 Then
                                            Dim Node As StartPageNode = CreateStartPageNode(StartPageNodeXML)
                                            If Not Node Is Nothing Then
                                                Node.IsCustom = True
                                                Me.ToolsLevel.Nodes.Add(Node)
                                            End If
                                        End If

                                    Case 5

                                        If NestIndex = 1 Then
                                            CaptionXML = StartPageNodeXML.SelectSingleNode("Caption")
                                            If Not CaptionXML Is Nothing AndAlso Not String.IsNullOrEmpty(CaptionXML.InnerText) Then
                                                Me.ToolCanvasesGroup.Caption = CaptionXML.InnerText
                                            End If
                                            CaptionXML = StartPageNodeXML.SelectSingleNode("Style")
                                            If Not CaptionXML Is Nothing AndAlso Not String.IsNullOrEmpty(CaptionXML.InnerText) Then
                                                Me.ToolCanvasesGroup.Style = CaptionXML.InnerText
                                            End If
                                        ElseIf NestIndex > 1 Then
                                            Dim Node As StartPageNode = CreateStartPageNode(StartPageNodeXML)
                                            If Not Node Is Nothing Then
                                                Node.IsCustom = True
                                                Me.ToolCanvasesLevel.Nodes.Add(Node)
                                            End If
                                        End If

                                    Case 6

                                        If NestIndex = 1 Then
                                            CaptionXML = StartPageNodeXML.SelectSingleNode("Caption")
                                            If Not CaptionXML Is Nothing AndAlso Not String.IsNullOrEmpty(CaptionXML.InnerText) Then
                                                Me.ParameterSetsGroup.Caption = CaptionXML.InnerText
                                            End If
                                            CaptionXML = StartPageNodeXML.SelectSingleNode("Style")
                                            If Not CaptionXML Is Nothing AndAlso Not String.IsNullOrEmpty(CaptionXML.InnerText) Then
                                                Me.ParameterSetsGroup.Style = CaptionXML.InnerText
                                            End If
                                        ElseIf NestIndex > 1 Then
                                            Dim Node As StartPageNode = CreateStartPageNode(StartPageNodeXML)
                                            If Not Node Is Nothing Then
                                                Node.IsCustom = True
                                                Me.ParameterSetsLevel.Nodes.Add(Node)
                                            End If
                                        End If

                                    Case 7

                                        If NestIndex = 1 Then
                                            CaptionXML = StartPageNodeXML.SelectSingleNode("Caption")
                                            If Not CaptionXML Is Nothing AndAlso Not String.IsNullOrEmpty(CaptionXML.InnerText) Then
                                                Me.MarkersGroup.Caption = CaptionXML.InnerText
                                            End If
                                            CaptionXML = StartPageNodeXML.SelectSingleNode("Style")
                                            If Not CaptionXML Is Nothing AndAlso Not String.IsNullOrEmpty(CaptionXML.InnerText) Then
                                                Me.MarkersGroup.Style = CaptionXML.InnerText
                                            End If
                                        ElseIf NestIndex > 1 Then
                                            Dim Node As StartPageNode = CreateStartPageNode(StartPageNodeXML)
                                            If Not Node Is Nothing Then
                                                Node.IsCustom = True
                                                Me.MarkersLevel.Nodes.Add(Node)
                                            End If
                                        End If

                                    ' Each level past the seventh becomes a report group that
                                    ' AddReportGroup creates when that level's first node is read.
                                    Case Is > 7

                                        If NestIndex = 1 Then
                                            ' If AddReportGroup returns Nothing, the caption and
                                            ' style are dropped, and the later nodes are only
                                            ' added if a level already exists at this position.
                                            Dim ReportGroup As StartPageNode = AddReportGroup(False)
                                            If Not ReportGroup Is Nothing Then
                                                CaptionXML = StartPageNodeXML.SelectSingleNode("Caption")
                                                If Not CaptionXML Is Nothing AndAlso Not String.IsNullOrEmpty(CaptionXML.InnerText) Then
                                                    ReportGroup.Caption = CaptionXML.InnerText
                                                End If
                                                CaptionXML = StartPageNodeXML.SelectSingleNode("Style")
                                                If Not CaptionXML Is Nothing AndAlso Not String.IsNullOrEmpty(CaptionXML.InnerText) Then
                                                    ReportGroup.Style = CaptionXML.InnerText
                                                End If
                                            End If
                                        ElseIf NestIndex > 1 Then
                                            ' This assumes the control's level list lines up with
                                            ' the XML positions. Example: NodeIndex 8 reads
                                            ' Levels(7), the eighth level, which must exist and
                                            ' already hold its group node.
                                            If Me.StartPageControl.Levels.Count >= NodeIndex Then
                                                Dim GroupLevel As StartPageLevel = Me.StartPageControl.Levels(NodeIndex - 1)
                                                ' A level with no nodes gets no custom nodes, so
                                                ' content is only attached under a group header.
                                                If Not GroupLevel Is Nothing AndAlso GroupLevel.Nodes.Count >= 1 Then
                                                    Dim Node As StartPageNode = CreateStartPageNode(StartPageNodeXML)
                                                    If Not Node Is Nothing Then
                                                        Node.IsCustom = True
                                                        GroupLevel.Nodes.Add(Node)
                                                    End If
                                                End If
                                            End If
                                        End If

                                End Select

                            Next

                        End If
                    End If

                Next

            End If

        Catch ex As System.Exception

        End Try

        ' Runs once loading is done, so that nodes added from the layout also get their
        ' back-references, along with the defaults.
        Try

            ' Goes through every level in the control, fixed and added alike, not only those named
            ' in the XML.
            For Each Level As StartPageLevel In Me.StartPageControl.Levels

                ' Each level is pointed back at the start page control that holds it.
                Level.Owner = Me.StartPageControl

                For Each Node As StartPageNode In Level.Nodes

                    ' Each node is given both the control and its containing level; an exception
                    ' here stops the wiring and leaves later levels without these references.
                    Node.Owner = Me.StartPageControl
                    Node.Level = Level

                Next

            Next

        Catch ex As System.Exception

        End Try

    End Sub

#End Region

End Class
