' Makes this sheet act as a report sheet that draws its image lists, pivot style and colour schema
' from the owning CVMultiReport. It enables group and panel editing commands only when the sheet
' type is IndividualContainer. It builds SQL data from the current power panel and handles drag
' and drop onto smart panels. Drag-over records the single dragged format in mvarFormatString, and
' drag-drop needs that value to fetch the data, drop it and run the target panel. Header clicks
' send formatting to the hosting form, or else to the first open form that implements ISmartPanel.
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.DBServer

Imports Cydalio.ReportingServices
Imports Cydalio.ReportingServices.ObjectModel

Partial Public Class SheetSource
    Inherits CVReportSheet

#Region "New"
    Public Sub New(ByRef MyOwner As CVMultiReport, ByVal MyReportSheetType As ReportSheetType)
        MyBase.New(MyOwner, MyReportSheetType)
    End Sub
#End Region

#Region "Public Properties"
    Overloads Overrides ReadOnly Property OwnerDocument() As Source.CVMultiReport
        Get
            Return mvarOwnerDocument
        End Get
    End Property

    ''' <summary>
    ''' Both image list properties return fields of the owner, so every sheet of one owner hands out
    ''' the same list objects.
    ''' </summary>
    Overrides ReadOnly Property ImageList16() As System.Windows.Forms.ImageList
        Get
            Return OwnerDocument.mvarImageList16
        End Get
    End Property

    Overrides ReadOnly Property ImageList32() As System.Windows.Forms.ImageList
        Get
            Return OwnerDocument.mvarImageList32
        End Get
    End Property

    Overrides ReadOnly Property SolutionPivotStyle() As Solutions.SolutionPivotStyle
        Get
            Return OwnerDocument.SolutionPivotStyle
        End Get
    End Property

    ''' <summary>
    ''' Setting this only stores the value while the owner has no panel viewers; it is not
    ''' pushed to any viewer then.
    ''' </summary>
    Overrides Property ColorSchema() As Common.Constants.ColorSchemaEnum
        Get
            Return OwnerDocument.mvarColorSchema
        End Get
        Set(ByVal Value As Common.Constants.ColorSchemaEnum)
            ' The value is stored on the owner before anything else, so it persists even when the
            ' early exit below is taken.
            OwnerDocument.mvarColorSchema = Value

            If OwnerDocument.mvarSmartPanels Is Nothing OrElse OwnerDocument.mvarSmartPanels.Count <= 0 Then Exit Property

            Dim mySmartPanel As SmartPanel
            Dim myColorSchemaType As Type

            ' The value cascades from each viewer to each of its smart panels, then to that
            ' panel's first solo panel.
            For Each mySmartPanelViewer As SmartPanelViewer In OwnerDocument.mvarSmartPanels
                mySmartPanelViewer.ColorSchema = Value

                If mySmartPanelViewer.mvarSmartPanels Is Nothing OrElse mySmartPanelViewer.mvarSmartPanels.Count <= 0 Then Continue For

                For Each mySmartPanel In mySmartPanelViewer.mvarSmartPanels
                    mySmartPanel.ColorSchema = Value

                    If mySmartPanel.SoloPanels.Count <= 0 Then Continue For

                    ' Only item 0 of SoloPanels is checked. GetInterface returns Nothing when that
                    ' solo panel does not implement IColorSchema, so the cast below is skipped
                    ' rather than failing.
                    myColorSchemaType = mySmartPanel.SoloPanels.Item(0).GetType.GetInterface(GetType(Common.IColorSchema).ToString)
                    If myColorSchemaType Is Nothing Then Continue For

                    If myColorSchemaType.IsInterface Then
                        CType(mySmartPanel.SoloPanels.Item(0), Common.IColorSchema).ColorSchema = Value
                    End If
                Next mySmartPanel
            Next mySmartPanelViewer
        End Set
    End Property

    Overrides ReadOnly Property IsAddGroupEnabled() As Boolean
        Get
            ' Adding groups or panels and cascading are offered only for IndividualContainer
            ' sheets.
            Return ReportSheetTypeEnum.IndividualContainer = Me.ReportSheetType
        End Get
    End Property

    Overrides ReadOnly Property IsAddPanelEnabled() As Boolean
        Get
            Return ReportSheetTypeEnum.IndividualContainer = Me.ReportSheetType
        End Get
    End Property

    Overrides ReadOnly Property IsAllowCascadingEnabled() As Boolean
        Get
            Return ReportSheetTypeEnum.IndividualContainer = Me.ReportSheetType
        End Get
    End Property

    Overrides ReadOnly Property IsRemoveGroupEnabled() As Boolean
        Get
            If Not Me.ReportSheetType = ReportSheetTypeEnum.IndividualContainer Then Return False
            ' A group can be removed only while the owner holds at least two viewers, so one
            ' always remains; with a count of 1 this returns False.
            If Me.OwnerDocument.mvarSmartPanels.Count > 1 Then Return True
            Return False
        End Get
    End Property

    Overrides ReadOnly Property IsRemovePanelEnabled() As Boolean
        Get
            If Not Me.ReportSheetType = ReportSheetTypeEnum.IndividualContainer Then Return False
            ' With no selection, or a selected viewer holding one panel or none, the decision
            ' falls back to the base class; with two or more panels removal is allowed.
            If Me.Selected Is Nothing Then Return MyBase.IsRemovePanelEnabled
            If Me.Selected.SmartPanelViewer Is Nothing OrElse Me.Selected.SmartPanelViewer.mvarSmartPanels.Count <= 1 Then
                Return MyBase.IsRemovePanelEnabled
            Else
                Return True
            End If
        End Get
    End Property
#End Region

#Region "Get SQL Data"
    Overloads Overrides Function GetSQLData(ByVal MyDataSource As Solutions.DataSource) As SQLData
        Dim mySQL As String
        ' CurrentPanel is read from Factory rather than from this sheet; when it is Nothing, the
        ' function returns Nothing and no builder is created.
        Dim myPowerPanel As IPowerPanel = CType(Factory.CurrentPanel, IPowerPanel)
        Dim myTitle As String
        Dim mySQLData As SQLData
        Dim myReportBuilder As SQLReportBuilder

        If myPowerPanel Is Nothing Then Return Nothing

        myTitle = String.Empty
        mySQL = String.Empty
        ' The builder first creates the stored procedure, then loads data for this sheet. Title
        ' and SQL are taken only when HasData is true; otherwise both stay empty strings. The
        ' Finally disposes the builder even when a step throws, and the exception then propagates
        ' without an SQLData.
        myReportBuilder = New SQLReportBuilder(myPowerPanel, MyDataSource)
        Try
            myReportBuilder.CreateStoredProcedure()
            myReportBuilder.LoadData(Me)

            If myReportBuilder.HasData Then
                myTitle = myReportBuilder.ReportTitle
                mySQL = myReportBuilder.SQLStoredProcedure
            End If
        Finally
            If myReportBuilder Is Nothing = False Then
                myReportBuilder.Dispose()
            End If
        End Try

        mySQLData = New SQLData

        mySQLData.DataSource = MyDataSource
        mySQLData.SQL = mySQL
        mySQLData.SQLTitle = myTitle

        Return mySQLData
    End Function
#End Region

#Region "Smart Panel Drag and Drop"
    Protected Overrides Sub OnSmartPanelDragDrop(ByVal MySender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim myDroppedData As Object
        Dim myAsyncExecuteSmartPanel As IAsyncResult

        ' The first line turns Nothing into an empty string so the second can exit. The drop does
        ' nothing unless drag-over recorded a format.
        If String.IsNullOrEmpty(Me.mvarFormatString) Then Me.mvarFormatString = String.Empty
        If String.IsNullOrEmpty(Me.mvarFormatString) Then Exit Sub

        ' The match is on the exact type, so a subclass of SmartPanel is ignored.
        If MySender.GetType Is GetType(SmartPanel) = False Then Exit Sub

        ' The drop target becomes the current panel. Navigation buttons are hidden on the previous
        ' panel and shown on the new one.
        If Me.mvarCurrentPanel Is Nothing Then
            Me.mvarCurrentPanel = CType(MySender, SmartPanel)
            Me.mvarCurrentPanel.ShowNavigationButtons(True)
        Else
            Me.mvarCurrentPanel.ShowNavigationButtons(False)
            Me.mvarCurrentPanel = CType(MySender, SmartPanel)
            Me.mvarCurrentPanel.ShowNavigationButtons(True)
        End If

        myDroppedData = e.Data.GetData(Me.mvarFormatString)
        If myDroppedData Is Nothing = False Then
            Me.DropData(myDroppedData)
        End If

        ' The panel runs only if it holds at least one solo panel, whether or not any data was
        ' dropped.
        If Me.mvarCurrentPanel.SoloPanels.Count <= 0 Then Exit Sub

        Me.RaiseDocumentEvent(CVDocumentEvents.SmartPanelExecuting, Nothing)

        ' BeginInvoke queues ExecuteSmartPanel on this control's UI thread. The loop pumps
        ' messages with DoEvents and polls with a zero timeout until it completes, so
        ' SmartPanelExecuted is raised only after execution ends.
        myAsyncExecuteSmartPanel = Me.BeginInvoke(New CVExecuteSmartPanel(AddressOf ExecuteSmartPanel), New Object() {Me.mvarCurrentPanel})

        Do While Not myAsyncExecuteSmartPanel.IsCompleted
            Application.DoEvents()
            myAsyncExecuteSmartPanel.AsyncWaitHandle.WaitOne(0, False)
        Loop

        Me.RaiseDocumentEvent(CVDocumentEvents.SmartPanelExecuted, Nothing)
    End Sub

    Protected Overrides Sub OnSmartPanelDragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim DroppedItems() As String = e.Data.GetFormats()

        ' The format and effect are reset on every drag-over, so a format from an earlier drag
        ' does not carry into this one.
        Me.mvarFormatString = ""
        e.Effect = DragDropEffects.None

        If DroppedItems Is Nothing Then Exit Sub

        ' A drag carrying two or more formats is rejected with an empty format. Otherwise the loop
        ' copies the single format into mvarFormatString.
        If DroppedItems.Length > 1 Then Exit Sub

        For myDroppedItemIndex As Integer = DroppedItems.GetLowerBound(0) To DroppedItems.GetUpperBound(0)
            Me.mvarFormatString &= DroppedItems(myDroppedItemIndex)
        Next

        ' Only DataSource, SolutionFile and Report type names get a Copy effect. An unlisted
        ' single format still stays in mvarFormatString with effect None.
        Select Case Me.mvarFormatString
            Case GetType(DataSource).FullName, GetType(DataSource).ToString
                e.Effect = DragDropEffects.Copy
            Case GetType(SolutionFile).FullName, GetType(SolutionFile).ToString
                e.Effect = DragDropEffects.Copy
            Case GetType(Report).FullName, GetType(Report).ToString
                e.Effect = DragDropEffects.Copy
            Case Else
                e.Effect = DragDropEffects.None
        End Select
    End Sub

    Protected Overrides Sub OnSmartPanelHeaderClick(ByRef MySender As Object, ByVal e As CPHeaderClickEventArgs)
        Dim myCurrentForm As System.Windows.Forms.Form
        Dim myFormatCollection As FormCollection
        Dim myInterfaceType As Type
        Dim myFormInterfaceType As Type

        If MySender Is Nothing OrElse MySender.GetType Is GetType(SmartPanel) = False Then Exit Sub

        ' The header click is first handled as an ordinary panel click before formatting is
        ' routed.
        Me.OnSmartPanelClick(MySender, EventArgs.Empty)

        myCurrentForm = Me.FindForm()

        If myCurrentForm Is Nothing = False Then
            ' The form hosting this sheet takes priority when it implements ISmartPanel.
            myInterfaceType = myCurrentForm.GetType.GetInterface(GetType(ISmartPanel).ToString)
            If myInterfaceType Is Nothing = False AndAlso myInterfaceType.IsInterface Then
                CType(myCurrentForm, ISmartPanel).Format(e)
                Exit Sub
            End If
        End If

        ' Otherwise the first open form implementing ISmartPanel receives Format, so at most one
        ' form is formatted per click.
        myFormatCollection = Application.OpenForms
        If myFormatCollection Is Nothing = False AndAlso myFormatCollection.Count > 0 Then
            For Each myCurrentForm In myFormatCollection
                myFormInterfaceType = myCurrentForm.GetType.GetInterface(GetType(ISmartPanel).ToString)
                If myFormInterfaceType Is Nothing OrElse myFormInterfaceType.IsInterface = False Then Continue For

                CType(myCurrentForm, ISmartPanel).Format(e)
                Exit For
            Next
        End If
    End Sub
#End Region

End Class
