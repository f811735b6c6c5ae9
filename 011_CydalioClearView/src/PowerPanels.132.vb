' Drives the form's ribbon history buttons and its color scheme. OnHistoryClick and
' SetHistoryIcons both use the current pivot table as the query history. OnHistoryClick only moves
' the history, so the buttons show the new state only when SetHistoryIcons runs afterwards. The
' ColorSchema getter derives its value from the ribbon VisualStyle. The setter writes VisualStyle
' first, then pushes the scheme to docking tabs, explorers, the graph, the tool-strip renderer,
' the super tooltip and every other open form. Several of those later steps read ColorSchema back,
' so they see the value derived from the new VisualStyle rather than the value passed in.
Option Strict Off

#Region "Imports"
Imports Cydalio.Common.Constants
#End Region

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents

#Region "Query History"
    ''' <summary>
    ''' Handles the four history buttons, plus any other RibbonButton whose Name equals one of
    ''' theirs. When there is no pivot table the click does nothing.
    ''' </summary>
    Private Sub OnHistoryClick(ByVal MySender As System.Object, ByVal e As EventArgs)

        Dim strMenuName As String

        ' Guards the MySender.GetType call below, which would fail on a Nothing sender.
        If MySender Is Nothing Then Exit Sub

        Dim objDocument As Cydalio.Solutions.IQueryHistory = Nothing

        ' The active pivot table keeps the query history that is navigated.
        Select Case True
            Case Me.PivotTable IsNot Nothing
                objDocument = Me.PivotTable
        End Select

        If objDocument IsNot Nothing Then
            Select Case True
                Case MySender Is RBHistoryPrevious
                    objDocument.MovePrevious()
                Case MySender Is RBHistoryNext
                    objDocument.MoveNext()
                Case MySender Is RBHistoryFirst
                    objDocument.MoveFirst()
                Case MySender Is RBHistoryLast
                    objDocument.MoveLast()
                ' A direct match on the four instances comes first. This fallback accepts only
                ' senders whose exact runtime type is RibbonButton, because the type comparison is
                ' not an inheritance check. For example, a second ribbon button named like
                ' RBHistoryNext moves the history forward. Any other name falls through without
                ' moving.
                Case MySender.GetType Is GetType(C1.Win.C1Ribbon.RibbonButton)
                    strMenuName = CType(MySender, C1.Win.C1Ribbon.RibbonButton).Name

                    Select Case strMenuName
                        Case RBHistoryPrevious.Name
                            objDocument.MovePrevious()
                        Case RBHistoryNext.Name
                            objDocument.MoveNext()
                        Case RBHistoryFirst.Name
                            objDocument.MoveFirst()
                        Case RBHistoryLast.Name
                            objDocument.MoveLast()
                    End Select
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Sets each history button's enabled state from the matching IsMove...Enabled flag of the
    ''' pivot table's history.
    ''' </summary>
    Private Sub SetHistoryIcons(MyCurrentDocument As Cydalio.Win.OLAP.Source.IBaseDocument)
        ' All four buttons start disabled, so with no pivot table none of them can be clicked.
        RBHistoryPrevious.Enabled = False
        RBHistoryNext.Enabled = False
        RBHistoryFirst.Enabled = False
        RBHistoryLast.Enabled = False

        Dim objDocument As Cydalio.Solutions.IQueryHistory = Nothing

        ' The same history as OnHistoryClick, so the enabled buttons match the history that a
        ' click would navigate.
        Select Case True
            Case Me.PivotTable IsNot Nothing
                objDocument = Me.PivotTable
        End Select

        If objDocument IsNot Nothing Then
            RBHistoryPrevious.Enabled = objDocument.IsMovePreviousEnabled
            RBHistoryNext.Enabled = objDocument.IsMoveNextEnabled
            RBHistoryFirst.Enabled = objDocument.IsMoveFirstEnabled
            RBHistoryLast.Enabled = objDocument.IsMoveLastEnabled
        End If
    End Sub
#End Region

#Region "Operations"
#Region "Color Schema"

    ''' <summary>
    ''' Color schema property. When is set it will change automatically the standard colors of all the 
    ''' components of system. 
    ''' </summary>
    ''' <value>Choosen color schema</value>
    ''' <returns>Actual color schema</returns>
    Public Property ColorSchema() As ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get

            ' Any VisualStyle other than the seven mapped ones reads back as Office2007Blue. The
            ' getter never returns Custom.
            Select Case Me.VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    Return ColorSchemaEnum.Office2007Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    Return ColorSchemaEnum.Office2007Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    Return ColorSchemaEnum.Office2007Silver
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Black
                    Return ColorSchemaEnum.Office2010Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    Return ColorSchemaEnum.Office2010Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    Return ColorSchemaEnum.Office2010Silver
                Case C1.Win.C1Ribbon.VisualStyle.Windows7
                    Return ColorSchemaEnum.Windows7
                Case Else
                    Return ColorSchemaEnum.Office2007Blue
            End Select

        End Get
        Set(ByVal MyValue As ColorSchemaEnum)

            ' The comparison uses the value derived from VisualStyle, so setting the scheme
            ' already shown does nothing, including no propagation to other forms. For example,
            ' setting Office2007Blue while the ribbon is Office2007Blue is skipped. Setting Custom
            ' in that state still runs, because the getter reports Office2007Blue, not Custom.
            If MyValue <> Me.ColorSchema Then

                ' Every exception is swallowed. A failure partway leaves the earlier steps applied
                ' and skips the rest without notice.
                Try
                    ' Custom is treated as Office2007Blue for the ribbon. After this assignment,
                    ' Me.ColorSchema reads back the new scheme, and the later read-back steps rely
                    ' on that.
                    Select Case MyValue
                        Case ColorSchemaEnum.Office2007Blue, ColorSchemaEnum.Custom
                            Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                        Case ColorSchemaEnum.Office2007Black
                            Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                        Case ColorSchemaEnum.Office2007Silver
                            Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                        Case ColorSchemaEnum.Office2010Blue
                            Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                        Case ColorSchemaEnum.Office2010Silver
                            Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                        Case ColorSchemaEnum.Office2010Black
                            Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Black
                        Case ColorSchemaEnum.Windows7
                            Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Windows7
                    End Select

                    Select Case MyValue
                        Case ColorSchemaEnum.Office2007Blue, ColorSchemaEnum.Custom
                            DockingTabFill.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Blue
                        Case ColorSchemaEnum.Office2007Black
                            DockingTabFill.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Black
                        Case ColorSchemaEnum.Office2007Silver
                            DockingTabFill.VisualStyle = C1.Win.C1Command.VisualStyle.Office2007Silver
                        Case ColorSchemaEnum.Office2010Blue
                            DockingTabFill.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Blue
                        Case ColorSchemaEnum.Office2010Silver
                            DockingTabFill.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Silver
                        Case ColorSchemaEnum.Office2010Black
                            DockingTabFill.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Black
                        Case ColorSchemaEnum.Windows7
                            ' Windows7 has its own ribbon style, but the docking tab is given
                            ' Office2010Silver.
                            DockingTabFill.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Silver
                    End Select

                    ' The tab font is reset on every scheme change, whatever the scheme.
                    DockingTabFill.Font = New Font("Trebuchet MS", 12.0F, FontStyle.Bold, GraphicsUnit.Point, CType(238, Byte))

                    If DockingTabFill.TabPages.Count > 0 Then
                        For Each tabPage As C1.Win.C1Command.C1DockingTabPage In DockingTabFill.TabPages
                            ' GetInterface by full name returns Nothing for tab pages that do not
                            ' implement IColorSchema. Only implementing pages get the new scheme;
                            ' the rest are left alone.
                            Dim tabInterface As Type = tabPage.GetType.GetInterface(GetType(Cydalio.Common.IColorSchema).FullName)

                            If tabInterface IsNot Nothing AndAlso tabInterface.IsInterface Then
                                CType(tabPage, Cydalio.Common.IColorSchema).ColorSchema = MyValue
                            End If
                        Next
                    End If

                    ' Each explorer or source is updated only if it exists. They differ in form:
                    ' some take the value, some re-read it through a method with or without an
                    ' argument.
                    If Me.CubeObjectsExplorer IsNot Nothing Then Me.CubeObjectsExplorer.InitialiseColorSchema()
                    If Me.FilterExplorer IsNot Nothing Then Me.FilterExplorer.AdjustColorSchema(MyValue)
                    If Me.ConditionalExplorer IsNot Nothing Then Me.ConditionalExplorer.AdjustColorSchema()

                    ' The graph is refreshed after the assignment so it repaints with the new
                    ' colors.
                    If Me.PivotGraph IsNot Nothing Then
                        Me.PivotGraph.ColorSchema = MyValue
                        Me.PivotGraph.Refresh()
                    End If

                    If Me.SegmentationExplorer IsNot Nothing Then Me.SegmentationExplorer.ColorSchema = MyValue
                    ' This uses the read-back value, unlike its neighbours. For Custom, the
                    ' distribution explorer receives Office2007Blue while the others receive
                    ' Custom.
                    If Me.DistributionExplorer IsNot Nothing Then Me.DistributionExplorer.ColorSchema = Me.ColorSchema
                    If DCStartPage IsNot Nothing Then DCStartPage.ColorSchema = MyValue
                    If ReportServersSource IsNot Nothing Then ReportServersSource.AdjustColorSchema()
                    If SolutionsSource IsNot Nothing Then SolutionsSource.ColorSchema = MyValue

                    ' This switch uses the read-back value, which is never Custom. Blue schemes
                    ' and Windows7 share the same renderer class. Silver and black each have their
                    ' own, with 2007 and 2010 variants sharing one.
                    Select Case Me.ColorSchema
                        Case ColorSchemaEnum.Office2007Blue, ColorSchemaEnum.Office2010Blue, ColorSchemaEnum.Custom
                            ' ToolStripManager.Renderer is process-wide, so this changes the look
                            ' of tool strips on every form that uses the manager's renderer.
                            ToolStripManager.Renderer = New Cydalio.Win.Controls.Office2007Renderer.Office2007Renderer
                        Case ColorSchemaEnum.Office2007Silver, ColorSchemaEnum.Office2010Silver
                            ToolStripManager.Renderer = New Cydalio.Win.Controls.Office2007Renderer.Silver2010.Office2007Renderer
                        Case ColorSchemaEnum.Office2007Black, ColorSchemaEnum.Office2010Black
                            ToolStripManager.Renderer = New Cydalio.Win.Controls.Office2007Renderer.Black2010.Office2007Renderer
                        Case ColorSchemaEnum.Windows7
                            ToolStripManager.Renderer = New Cydalio.Win.Controls.Office2007Renderer.Office2007Renderer
                    End Select

                    If mvarC1SuperTooltip IsNot Nothing Then

                        ' This also uses the read-back value. Windows7 matches no case, so the
                        ' tooltip keeps its previous colors. Black schemes reuse the silver
                        ' gradient with dim gray text.
                        Select Case Me.ColorSchema
                            Case ColorSchemaEnum.Office2007Blue
                                mvarC1SuperTooltip.ForeColor = Color.MidnightBlue
                                mvarC1SuperTooltip.BackgroundGradient = C1.Win.C1SuperTooltip.BackgroundGradient.Blue
                            Case ColorSchemaEnum.Office2010Blue
                                mvarC1SuperTooltip.ForeColor = Color.MidnightBlue
                                mvarC1SuperTooltip.BackgroundGradient = C1.Win.C1SuperTooltip.BackgroundGradient.Blue
                            Case ColorSchemaEnum.Office2007Silver
                                mvarC1SuperTooltip.ForeColor = Color.Black
                                mvarC1SuperTooltip.BackgroundGradient = C1.Win.C1SuperTooltip.BackgroundGradient.Silver
                            Case ColorSchemaEnum.Office2010Silver
                                mvarC1SuperTooltip.ForeColor = Color.Black
                                mvarC1SuperTooltip.BackgroundGradient = C1.Win.C1SuperTooltip.BackgroundGradient.Silver
                            Case ColorSchemaEnum.Office2007Black
                                mvarC1SuperTooltip.ForeColor = Color.DimGray
                                mvarC1SuperTooltip.BackgroundGradient = C1.Win.C1SuperTooltip.BackgroundGradient.Silver
                            Case ColorSchemaEnum.Office2010Black
                                mvarC1SuperTooltip.ForeColor = Color.DimGray
                                mvarC1SuperTooltip.BackgroundGradient = C1.Win.C1SuperTooltip.BackgroundGradient.Silver
                        End Select

                    End If

                    ' Application.OpenForms includes this form, which is skipped below so it is
                    ' not sent its own scheme again.
                    Dim frmParentCollection As FormCollection = Application.OpenForms

                    If frmParentCollection IsNot Nothing AndAlso frmParentCollection.Count > 0 Then
                        For Each frmDisplay As Object In frmParentCollection
                            If frmDisplay Is Me Then Continue For

                            ' Other open forms are updated only when they implement IColorSchema.
                            ' Each receives the value passed in, so a form can apply Custom on its
                            ' own terms.
                            Dim MyInterface As Type = frmDisplay.GetType.GetInterface(GetType(Cydalio.Common.IColorSchema).FullName)

                            If MyInterface IsNot Nothing AndAlso MyInterface.IsInterface Then
                                CType(frmDisplay, Cydalio.Common.IColorSchema).ColorSchema = MyValue
                            End If
                        Next
                    End If

                Catch ex As Exception
                End Try

            End If

        End Set
    End Property

#End Region
#End Region

End Class
