' Adds pivot graphs to report sheets and connects the Home and Analysis ribbon items to one shared
' click handler. OnAddGraphToPanel uses the sender's type to choose between two paths. Ribbon
' buttons create a new pivot graph on the current sheet, and menu items add a graph to the sheet
' their Tag carries. In both paths the graph kind comes from myReportTypes.GetReportTypeWithEnum
' on the sender's Tag. HookRibbonItems sends each listed item's Click to TabHomeRibbonItemsEvent,
' so that handler must tell its senders apart.
Imports C1.Win.C1Command
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls.CSharp
Imports C1.Win.C1FlexGrid
Imports Lormetro.Core
Imports Cydalio.Win.OLAP
Imports Cydalio.OlapServer
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.Connection
Imports Cydalio.Win.OLAP.Source


Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm


#Region "Placement and Formatting"
    ''' <summary>
    ''' Picks a path, finds a report type, then reads 2D or 3D from the exact type of the query it
    ''' finds. Each path ends by calling the pivot-graph method that matches that type.
    ''' </summary>
    Private Sub OnAddGraphToPanel(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim CreatePivot As Boolean
        'CreatePivot = True for a new pivot

        CreatePivot = False

        Dim MySheet As CVReportSheet
        MySheet = Nothing

        ' A menu item's Tag is cast to the target sheet and CreatePivot stays False. Any other
        ' sender means a new pivot on the current sheet.
        If TypeOf (MySender) Is ToolStripMenuItem Then
            MySheet = CType(CType(MySender, ToolStripMenuItem).Tag, CVReportSheet)
        Else
            CreatePivot = True
            MySheet = CType(Me.CurrentSheet, CVReportSheet)
        End If

        If CreatePivot = True Then
            Dim ReportTypeGraph As Object = Nothing
            Dim IsMultiple As Boolean = False
            If TypeOf (MySender) Is System.Windows.Forms.ToolStripMenuItem Then
                ReportTypeGraph = Me.myReportTypes.GetReportTypeWithEnum(CType(MySender, System.Windows.Forms.ToolStripMenuItem).Tag)
            ElseIf TypeOf (MySender) Is C1.Win.C1Ribbon.RibbonSplitButton Then
                Dim Item As C1.Win.C1Ribbon.RibbonSplitButton = CType(MySender, C1.Win.C1Ribbon.RibbonSplitButton)
                Debug.WriteLine(Item.Name)
                ReportTypeGraph = Me.myReportTypes.GetReportTypeWithEnum(Item.Tag)
            Else
                ' A sender that is neither a menu item nor a split button is cast to RibbonButton,
                ' so any other sender type makes CType throw here.
                Dim Item As C1.Win.C1Ribbon.RibbonButton = CType(MySender, C1.Win.C1Ribbon.RibbonButton)
                ReportTypeGraph = Me.myReportTypes.GetReportTypeWithEnum(Item.Tag)
            End If
            ' A Tag that matches no report type returns Nothing, and nothing is added.
            If ReportTypeGraph Is Nothing Then Exit Sub
            If TypeOf (MySender) Is Object Then
                ' GetType Is compares exact types, so a subclass of PivotGraph3DQuery or
                ' PivotGraphQuery matches neither branch and nothing is added.
                If (ReportTypeGraph.GetType Is GetType(PivotGraph3DQuery)) Then
                    Dim RTG As PivotGraph3DQuery = CType(ReportTypeGraph, PivotGraph3DQuery)
                    ' IsMultiple becomes True only when the query's Tag is a PivotMeasures
                    ' collection. A single PivotMeasure, a Nothing Tag or any other type leaves it
                    ' False. For example, a Tag holding PivotMeasures passes True to
                    ' AddNewPivotGraph3D.
                    If Not RTG.Tag Is Nothing Then
                        If RTG.Tag.GetType Is GetType(Olap.Data.PivotMeasure) Then
                            IsMultiple = False
                        ElseIf RTG.Tag.GetType Is GetType(Olap.Data.PivotMeasures) Then
                            IsMultiple = True
                        End If
                    End If
                    AddNewPivotGraph3D(MySheet, RTG, IsMultiple)
                ElseIf (ReportTypeGraph.GetType Is GetType(PivotGraphQuery)) Then
                    Dim RTG As PivotGraphQuery = CType(ReportTypeGraph, PivotGraphQuery)
                    If Not RTG.Tag Is Nothing Then
                        If RTG.Tag.GetType Is GetType(Olap.Data.PivotMeasure) Then
                            IsMultiple = False
                        ElseIf RTG.Tag.GetType Is GetType(Olap.Data.PivotMeasures) Then
                            IsMultiple = True
                        End If
                    End If
                    AddNewPivotGraph(MySheet, RTG, IsMultiple)
                End If

            End If
            ' The new-pivot path always returns here, so the code below runs only for menu-item
            ' senders.
            Exit Sub
        End If
        'Only named sheets can have graphs addded to them
        If MySheet Is Nothing Then Exit Sub

        'send a graph
        Dim IsMulti As Boolean = False

        ' A Nothing sender stops here, before any cast of MySender.
        If MySender Is Nothing Then
            Exit Sub
        ElseIf myReportTypes.GetReportTypeWithEnum(CType(MySender, ToolStripMenuItem).Tag).GetType Is GetType(PivotGraphQuery) Then
            Dim GraphQuery As PivotGraphQuery = CType(myReportTypes.GetReportTypeWithEnum(CType(MySender, ToolStripMenuItem).Tag), PivotGraphQuery)
            If GraphQuery.Tag Is Nothing Then
                IsMulti = False
            ElseIf GraphQuery.Tag.GetType Is GetType(Olap.Data.PivotMeasure) Then
                IsMulti = False
            ElseIf GraphQuery.Tag.GetType Is GetType(Olap.Data.PivotMeasures) Then
                IsMulti = True
            End If

            AddPivotGraphToSheet(MySheet, GraphQuery)
            Exit Sub
        ElseIf myReportTypes.GetReportTypeWithEnum(CType(MySender, ToolStripMenuItem).Tag).GetType Is GetType(PivotGraph3DQuery) Then
            Dim GraphQuery As PivotGraph3DQuery = CType(myReportTypes.GetReportTypeWithEnum(CType(MySender, ToolStripMenuItem).Tag), PivotGraph3DQuery)
            If GraphQuery.Tag Is Nothing Then
                IsMulti = False
            ElseIf GraphQuery.Tag.GetType Is GetType(Olap.Data.PivotMeasure) Then
                IsMulti = False
            ElseIf GraphQuery.Tag.GetType Is GetType(Olap.Data.PivotMeasures) Then
                IsMulti = True
            End If

            AddPivotGraph3DToSheet(MySheet, GraphQuery)
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Every item, whether reached through ThisButton or directly through Me, gets the same
    ''' TabHomeRibbonItemsEvent handler. AddHandler adds a new subscription on each call, so running
    ''' this method twice would raise the handler twice per click.
    ''' </summary>
    Private Sub HookRibbonItems()
        ' Any exception is swallowed. If one item fails, the items after it in this list stay
        ' unhooked while the earlier ones keep their handlers.
        Try
            Dim ThisButton As C1.Win.C1Ribbon.RibbonButton = Me.TabHomeVisitAddPre
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent

            AddHandler Me.TabHomeRibbonItem1.Click, AddressOf TabHomeRibbonItemsEvent

            ThisButton = Me.TabHomeVisitAdd
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent

            AddHandler Me.TabHomeRibbonItem2.Click, AddressOf TabHomeRibbonItemsEvent

            ThisButton = Me.TabHomeVisitClear
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent
            ThisButton = Me.TabHomeVisitRemove
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent
            ThisButton = Me.TabHomeProductAddPre
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent

            ThisButton = Me.TabHomeProductAdd
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent

            ThisButton = Me.TabHomeProductClear
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent
            ThisButton = Me.TabHomeProductRemove
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent

            ThisButton = Me.TabHomeOutletAdd
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent

            AddHandler Me.TabHomeRibbonItem3.Click, AddressOf TabHomeRibbonItemsEvent

            ThisButton = Me.TabHomeOutletClear
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent
            ThisButton = Me.TabHomeOutletRemove
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent

            ThisButton = Me.TabHomeDateAdd
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent
            ThisButton = Me.TabHomeDateClear
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent

            AddHandler Me.TabHomeRibbonItem4.Click, AddressOf TabHomeRibbonItemsEvent

            ThisButton = Me.TabHomeDateRemove
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent

            ThisButton = Me.TabHomeSegRemove
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent

            ThisButton = Me.TabHomeSegClear
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent
            ThisButton = Me.TabHomeSegAdd
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent

            ThisButton = Me.TimeAnalysisAddColumn
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent
            ThisButton = Me.TabHomeColumnsClear
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent

            AddHandler Me.TabHomeRibbonItem5.Click, AddressOf TabHomeRibbonItemsEvent

            'Parameters
            ThisButton = Me.TabAnalysisAttributesItemsToTableColumnsn
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent

            ThisButton = Me.TabAnalysisAttributesItemsToTableRows
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent
            ThisButton = Me.TabHomCampaignsAdd
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent

            ThisButton = Me.TabAnalysisAttributesItemsToGraph
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent

            ' ThisButton is typed RibbonButton, so TabHomeRibbonItem6 and 7 must be RibbonButtons
            ' for this to compile, while items 1 to 5 are hooked directly through Me without that
            ' constraint.
            ThisButton = Me.TabHomeRibbonItem6
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent
            ThisButton = Me.TabHomeRibbonItem7
            AddHandler ThisButton.Click, AddressOf TabHomeRibbonItemsEvent

        Catch ex As System.Exception
        End Try
    End Sub
#End Region

End Class
