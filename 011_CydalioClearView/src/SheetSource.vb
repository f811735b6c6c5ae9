#Region " Imports "

Option Explicit On

Imports Cydalio.Win.Controls
Imports System.Windows.Forms.DragDropEffects

Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Win.OLAP.Source

#End Region

Partial Public Class SheetSource
    Inherits CVReportSheet

    '------------------------------------------------------------
    '-------------------PUBLIC INTERFACE-----------------------------
    '------------------------------------------------------------

#Region " Methods "

#Region " Construction "

    Public Sub New(ByRef MyOwner As Win.OLAP.Source.CVMultiReport, ByVal MyReportSheetType As Solutions.ReportSheetType)

        MyBase.New(MyOwner, MyReportSheetType)

    End Sub

#End Region

#Region " Properties "

    Public Overrides ReadOnly Property OwnerDocument() As Win.OLAP.Source.CVMultiReport
        Get

            Return mvarOwnerDocument

        End Get
    End Property

    Public Overrides ReadOnly Property ImageList16() As ImageList
        Get

            Return DirectCast(OwnerDocument.ImageList16, ImageList)

        End Get
    End Property

    Public Overrides ReadOnly Property ImageList32() As ImageList
        Get

            Return DirectCast(OwnerDocument.ImageList32, ImageList)

        End Get
    End Property

    Public Overrides ReadOnly Property SolutionPivotStyle() As Solutions.SolutionPivotStyle
        Get

            Return DirectCast(OwnerDocument.SolutionPivotStyle, Solutions.SolutionPivotStyle)

        End Get
    End Property

    Public Overrides Property ColorSchema() As ColorSchemaEnum
        Get

            Return OwnerDocument.ColorSchema

        End Get
        Set(ByVal value As ColorSchemaEnum)

            Dim MyPanel As SmartPanel
            Dim MyType As System.Type

            ' With no sheets, the setter exits before the owner's schema is changed, so the
            ' getter keeps the old value.
            If CVMultiReport.CVReportSheets Is Nothing OrElse CVMultiReport.CVReportSheets.Count <= 0 Then Exit Property

            CVMultiReport.ColorSchema = value

            ' The scheme is applied to every sheet of the owner, not only this one, and to
            ' each panel on each sheet.
            For Each MyViewer As SmartPanelViewer In CVMultiReport.CVReportSheets

                MyViewer.ColorSchema = value

                If MyViewer.SmartPanels IsNot Nothing AndAlso MyViewer.SmartPanels.Count > 0 Then

                    For Each MyPanel In MyViewer.SmartPanels

                        MyPanel.ColorSchema = value

                        If MyPanel.Panels.Count > 0 Then

                            ' Only the first child panel is updated, and only when its type
                            ' implements IColorSchema.
                            MyType = MyPanel.Panels(0).GetType().GetInterface(GetType(IColorSchema).FullName)
                            If MyType IsNot Nothing AndAlso MyType.IsInterface Then
                                DirectCast(MyPanel.Panels(0), IColorSchema).ColorSchema = value
                            End If

                        End If

                    Next

                End If

            Next

        End Set
    End Property

#End Region

#Region " Get Data "

    Public Overrides Function GetSQLData(ByVal MyDataSource As DataSource) As Win.OLAP.SQLData

        Dim MySortSQL As String
        Dim MySmartPanel As IPowerPanel
        Dim MyFilterSQL As String
        Dim MySQLData As Win.OLAP.SQLData
        Dim MySQLEditor As PowerSQLEditor

        MySmartPanel = DirectCast(CurrentSmartPanel, IPowerPanel)
        If MySmartPanel Is Nothing Then Return Nothing

        MyFilterSQL = String.Empty
        MySortSQL = String.Empty

        MySQLEditor = New PowerSQLEditor(MySmartPanel, MyDataSource)

        Try

            With MySQLEditor

                .Initialize()
                .ShowDialog(Me)

                ' A cancelled editor still leads to a returned SQLData, with empty filter and
                ' sort strings. Nothing is returned only when there is no current panel.
                If .IsApplied Then
                    MyFilterSQL = .FilterSQL
                    MySortSQL = .SortSQL
                End If

            End With
        Finally

            ' The editor is disposed even when the dialog throws.
            If Not MySQLEditor Is Nothing Then MySQLEditor.Dispose()

        End Try

        MySQLData = New Win.OLAP.SQLData
        With MySQLData

            .DataSource = MyDataSource
            .SortSQL = MySortSQL
            .FilterSQL = MyFilterSQL

        End With

        Return MySQLData

    End Function

#End Region

#Region " Ui Management"

    ''' <summary>
    ''' Adding, cascading and removing are offered only on sheets of type ReportSheet.
    ''' </summary>
    Public Overrides ReadOnly Property IsAddGroupEnabled() As Boolean
        Get

            Return (ReportSheetType = ReportSheetTypeEnum.ReportSheet)

        End Get
    End Property

    Public Overrides ReadOnly Property IsAddPanelEnabled() As Boolean
        Get

            Return (ReportSheetType = ReportSheetTypeEnum.ReportSheet)

        End Get
    End Property

    Public Overrides ReadOnly Property IsAllowCascadingEnabled() As Boolean
        Get

            Return (ReportSheetType = ReportSheetTypeEnum.ReportSheet)

        End Get
    End Property

    Public Overrides ReadOnly Property IsRemoveGroupEnabled() As Boolean

        Get
            If ReportSheetType <> ReportSheetTypeEnum.ReportSheet Then Return False
            ' At least one sheet must always remain, so removal needs two or more.
            Return CVMultiReport.CVReportSheets.Count > 1

        End Get

    End Property

    Public Overrides ReadOnly Property IsRemovePanelEnabled() As Boolean
        Get

            If Me.ReportSheetType <> ReportSheetTypeEnum.ReportSheet Then Return False
            If DesignSheetRow Is Nothing OrElse DesignSheetRow.Report Is Nothing Then Return HasCurrentPanel

            ' With more than one panel in the report, removal is allowed even when no panel is
            ' current.
            If DesignSheetRow.Report.Panels.Count > 1 Then Return True
            Return HasCurrentPanel

        End Get
    End Property

#End Region

#Region " Save Object "


    Friend Sub OnSaveObject(ByVal MySender As Object, ByRef MyData As Object, ByRef MySolution As Cydalio.Solutions.Solution)

        Dim MySmartPanel As IPowerPanel
        Dim MyDialog As DialogSave
        Dim MySolutionFile As SolutionFile

        MySmartPanel = DirectCast(CurrentSmartPanel, IPowerPanel)
        If MySmartPanel Is Nothing Then Return
        If MySmartPanel.PanelDefinition Is Nothing Then Return

        MyDialog = New DialogSave(MySmartPanel, MySolution)

        Try

            MyDialog.ShowDialog(CType(MySender, IWin32Window))
            MySolutionFile = DirectCast(MyDialog.SolutionFile, SolutionFile)
            ' MyData is left as the caller passed it when the dialog yields no file. The panel
            ' definition is then unchanged too.
            If Not MySolutionFile Is Nothing Then
                MyData = MySolutionFile
                MySmartPanel.PanelDefinition.SolutionFile = MySolutionFile
            End If

        Finally

            If Not MyDialog Is Nothing Then MyDialog.Dispose()

        End Try

    End Sub

#End Region

#Region " SmartPanel Dragging "

    Protected Overrides Sub OnSmartPanelDragDrop(ByVal MySender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        Dim MySolutionFile As Object
        Dim MyAsyncResult As System.IAsyncResult

        ' A null format becomes empty here, so the test below skips the whole drop when no
        ' format string has been set.
        If String.IsNullOrEmpty(mvarFormatString) Then mvarFormatString = String.Empty

        If Not String.IsNullOrEmpty(mvarFormatString) Then

            ' This is an exact type match, so a subclass of SmartPanel as sender ignores the
            ' drop.
            If MySender.GetType() IsNot GetType(SmartPanel) Then Return

            ' The panel dropped onto becomes the current one, and the old one is unselected
            ' first so only one panel shows as selected.
            If mvarCurrentPanel IsNot Nothing Then
                mvarCurrentPanel.IsActive = False
                mvarCurrentPanel = DirectCast(MySender, SmartPanel)
                mvarCurrentPanel.IsActive = True
            Else
                mvarCurrentPanel = DirectCast(MySender, SmartPanel)
                mvarCurrentPanel.IsActive = True
            End If

            MySolutionFile = e.Data.GetData(mvarFormatString)
            ' A new panel is added only when the drop carries data in the set format. The
            ' steps below still run for the target panel otherwise.
            If MySolutionFile IsNot Nothing Then AddNewPanel(MySolutionFile)

            If mvarCurrentPanel.Panels.Count > 0 Then

                ' BeginUpdate and EndUpdate bracket the add so the document can hold back
                ' updates until the drag work is done.
                NotifyDocument(CVDocumentEvents.BeginUpdate, Nothing)

                MyAsyncResult = Me.BeginInvoke(New CVExecuteSmartPanel(AddressOf AddPanelFromDrag), mvarCurrentPanel)

                ' The loop keeps messages pumping until AddPanelFromDrag has run, so EndUpdate
                ' is never sent before it.
                Do While Not MyAsyncResult.IsCompleted
                    Application.DoEvents()
                    MyAsyncResult.AsyncWaitHandle.WaitOne(-1, False)
                Loop

                NotifyDocument(CVDocumentEvents.EndUpdate, Nothing)

            End If

        End If

    End Sub

#End Region

#End Region


End Class
