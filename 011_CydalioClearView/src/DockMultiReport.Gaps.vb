Partial Public Class DockMultiReport

    ''' <summary>
    ''' True while the document is not tied to a solution file (built from sheet types, not yet
    ''' saved); DeleteActiveSheet, DeleteNonActiveSheets and DeleteSheet remove sheets only then.
    ''' </summary>
    Private Function ThisDocumentIsNotFromSolution() As Boolean
        Return mvarSolutionFile Is Nothing
    End Function

    ''' <summary>
    ''' Writes the document into MySource (WriteReportFile); MySource becomes the document's file.
    ''' </summary>
    Public Overrides Sub Save(ByRef MySource As Solutions.SolutionFile)
        If MySource Is Nothing Then Exit Sub
        Me.WriteReportFile(MySource)
        mvarSolutionFile = MySource
        ' The save has ended as a run does: the status bar shows the document under its file's name.
        OnRaiseCurrentEvent(Win.OLAP.Source.CVDocumentEvents.Completed, Nothing)
    End Sub

    ''' <summary>
    ''' Writes the document's sheets, linked parameters, comments and cascading flag into MySource
    ''' (its XML is rebuilt and the file written), then each panel's query into the query of the
    ''' file's panel of the same ID (IQuery.SaveQuery: a rank trend table writes its rank analysis)
    ''' and the file again; the document keeps its own file (Publish reads a report's XML so). The file's sheets are read
    ''' again from what was written (the panels it held were read before the queries were written into it: a web page
    ''' panel kept no address).
    ''' </summary>
    Friend Sub WriteReportFile(ByVal MySource As Solutions.SolutionFile)
        MySource.ReCreateDocument(Me.GetReportSheetTypes(), mvarLinkedParameters, mvarComments, Me.AllowCascading)
        Dim myReportPanels As List(Of Solutions.ReportPanel) = MySource.ReportSheets.SelectMany(Function(s) s.ReportGroups).SelectMany(Function(g) g.ReportPanels).ToList()
        For Each mySheet As Win.OLAP.Source.CVReportSheet In Me.CVReportSheets
            If mySheet.MainPanel.SmartPanelGroups Is Nothing Then Continue For
            For Each myViewer As Win.Controls.SmartPanelViewer In mySheet.MainPanel.SmartPanelGroups
                If myViewer.SmartPanels Is Nothing Then Continue For
                For Each myPanel As Win.Controls.SmartPanel In myViewer.SmartPanels
                    If myPanel.Controls.Count = 0 OrElse Not TypeOf myPanel.Controls(0) Is Solutions.IQuery OrElse Not TypeOf myPanel.Tag Is Solutions.ReportPanelType Then Continue For
                    Dim myReportPanel As Solutions.ReportPanel = myReportPanels.Find(Function(p) p.ID = CType(myPanel.Tag, Solutions.ReportPanelType).ID)
                    If myReportPanel IsNot Nothing Then CType(myPanel.Controls(0), Solutions.IQuery).SaveQuery(myReportPanel.Tag)
                Next
            Next
        Next
        ' SaveDocument returns False when the file cannot be written, and the caller is told.
        If Not MySource.SaveDocument() Then Throw New IO.IOException("The report file could not be saved: " & MySource.FullName)
        MySource.ReportSheets.Clear()
    End Sub

    ''' <summary>
    ''' The document saved into its report file, whose path is returned for a mail attachment;
    ''' an empty string when the document has no file yet.
    ''' </summary>
    Public Overrides Function GetNativeMailFile() As String
        If mvarSolutionFile Is Nothing Then Return String.Empty
        Me.Save(mvarSolutionFile)
        Return mvarSolutionFile.FullName
    End Function

    ''' <summary>
    ''' Exports the grids of the document (or of the current panel only) to an Excel file: with MyShowDialog the user
    ''' picks the file (.xls or .xlsx), else ExportToExcelDirect writes it.
    ''' </summary>
    Public Overrides Sub ExportToExcel(Optional ByVal MySelectedPanel As Boolean = False, Optional ByVal MyShowDialog As Boolean = True)
        If Not MyShowDialog Then
            ExportToExcelDirect(MySelectedPanel)
            Exit Sub
        End If
        Using myDialog As New SaveFileDialog
            myDialog.DefaultExt = ".xls"
            myDialog.Filter = "Excel 97-2003 Workbook (*.xls)|*.xls|Excel Workbook (*.xlsx)|*.xlsx"
            myDialog.FileName = Me.Text & ".xls"
            If myDialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            WriteExcelFile(MySelectedPanel, myDialog.FileName)
        End Using
    End Sub

    ''' <summary>
    ''' The export without a dialog (the first commit's ExportToExcelDirect, DockMultiReport.11, left out): the book,
    ''' named after the document, goes into the workspace's Excel folder and is opened; a document without a grid is
    ''' told so, and a failure (no program to open the file) is shown.
    ''' </summary>
    Private Sub ExportToExcelDirect(ByVal MySelectedPanel As Boolean)
        Try
            IO.Directory.CreateDirectory(Cydalio.Common.Constants.Files.APPLICATION_EXCEL_FOLDER)
            Dim myFileName As String = IO.Path.Combine(Cydalio.Common.Constants.Files.APPLICATION_EXCEL_FOLDER, Me.Text & Cydalio.Common.Constants.Files.EXCEL_2003_FILE_EXTENSION_DOT)
            If WriteExcelFile(MySelectedPanel, myFileName) Then
                Process.Start(myFileName)
            ElseIf Not MySelectedPanel Then
                MessageBox.Show("The book does not have any sheets to save.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch myException As Exception
            MessageBox.Show(myException.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' The document's grids written to an Excel file in the temporary folder, whose path is
    ''' returned for a mail attachment; an empty string when the document has no grid.
    ''' </summary>
    Public Overrides Function GetExcelMailFile() As String
        Dim myFileName As String = IO.Path.Combine(IO.Path.GetTempPath(), Me.Text & ".xls")
        If Not WriteExcelFile(False, myFileName) Then Return String.Empty
        Return myFileName
    End Function

    ''' <summary>
    ''' Writes the grids into the file; a document without a grid panel writes nothing (False), as the first commit's
    ''' export skipped an empty panel.
    ''' </summary>
    Private Function WriteExcelFile(ByVal MySelectedPanel As Boolean, ByVal MyFileName As String) As Boolean
        Dim myBook As New CVExcel
        If MySelectedPanel Then
            If Me.CurrentSheet IsNot Nothing Then SaveGridSheet(myBook, Me.CurrentSheet.CurrentPanel)
        Else
            For Each mySheet As Win.OLAP.Source.CVReportSheet In Me.CVReportSheets
                If mySheet.MainPanel.SmartPanelGroups Is Nothing Then Continue For
                For Each myViewer As Win.Controls.SmartPanelViewer In mySheet.MainPanel.SmartPanelGroups
                    If myViewer.SmartPanels Is Nothing Then Continue For
                    For Each myPanel As Win.Controls.SmartPanel In myViewer.SmartPanels
                        SaveGridSheet(myBook, myPanel)
                    Next
                Next
            Next
        End If
        If myBook.Sheets.Count = 0 Then Return False
        myBook.Save(MyFileName)
        Return True
    End Function

    ''' <summary>
    ''' The cells of the panel's grid (a pivot, rank trend, SQL or DAX table, or the grid a segmentation shows) on a
    ''' sheet of the book named after the panel's caption; a panel without a grid adds none.
    ''' </summary>
    Private Sub SaveGridSheet(ByVal MyBook As CVExcel, ByVal MyPanel As Win.Controls.SmartPanel)
        If MyPanel Is Nothing OrElse MyPanel.Controls.Count = 0 Then Exit Sub
        Dim myGrid As C1.Win.C1FlexGrid.C1FlexGrid = TryCast(MyPanel.Controls(0), C1.Win.C1FlexGrid.C1FlexGrid)
        If myGrid Is Nothing Then myGrid = FindGrid(MyPanel.Controls(0))
        If myGrid Is Nothing Then Exit Sub
        MyBook.SaveSheet(myGrid, If(MyPanel.CPHeaders.Count > 0, MyPanel.CPHeaders(0).Text, MyPanel.Name))
    End Sub

    Private Function FindGrid(ByVal MyParent As Control) As C1.Win.C1FlexGrid.C1FlexGrid
        For Each myChild As Control In MyParent.Controls
            If TypeOf myChild Is C1.Win.C1FlexGrid.C1FlexGrid AndAlso CType(myChild, C1.Win.C1FlexGrid.C1FlexGrid).Rows.Count > 0 Then Return CType(myChild, C1.Win.C1FlexGrid.C1FlexGrid)
            Dim myGrid As C1.Win.C1FlexGrid.C1FlexGrid = FindGrid(myChild)
            If myGrid IsNot Nothing Then Return myGrid
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Prepares a new document after its designer controls exist: its tab menu.
    ''' </summary>
    Private Sub InitialiseDocument()
        Me.InitailiseTabMenu()
    End Sub

    ''' <summary>
    ''' The form hosting the document (its parent form, else the form it was made for) when it
    ''' implements T; else Nothing.
    ''' </summary>
    Private Function GetHost(Of T As Class)() As T
        If TypeOf Me.ParentForm Is T Then Return CType(CObj(Me.ParentForm), T)
        If TypeOf Me.OwnerForm Is T Then Return CType(CObj(Me.OwnerForm), T)
        Return Nothing
    End Function

    Private Sub ResetProgressBar(ByVal MyStatusBar As IStatusBar)
        MyStatusBar.SetPanelProgress(String.Empty, False)
    End Sub

    Private Sub ResetStatusBar(ByVal MyStatusBar As IStatusBar)
        MyStatusBar.SetStatusBarMenus()
    End Sub

    ''' <summary>
    ''' An application, selection or drill event of the document changes what the host's ribbon and
    ''' status bar show: they are set again.
    ''' </summary>
    Private Sub HandleCVApplicationEvent(ByVal MyData As Object)
        Dim myStatusBar As IStatusBar = GetHost(Of IStatusBar)()
        If myStatusBar IsNot Nothing Then myStatusBar.SetStatusBarMenus()
    End Sub

    Private Sub HandleCVSelectionEvent(ByVal MyData As Object)
        HandleCVApplicationEvent(MyData)
    End Sub

    Private Sub HandleCVDrillEvent(ByVal MyData As Object)
        HandleCVApplicationEvent(MyData)
    End Sub

    ''' <summary>
    ''' Each linked parameter's query, then the queries of the parameters linked to it, fetch their
    ''' parameter values again; a parameter linked to another takes its current value (the first commit
    ''' made the primary its parent).
    ''' </summary>
    Protected Sub ExecuteParameterObjects()
        For Each myPrimary As Cydalio.Solutions.LinkedParameter In Me.LinkedParameters
            Dim myQuery As Cydalio.Solutions.IQuery = Me.GetParameterQuery(myPrimary.ID)
            If myQuery Is Nothing Then Continue For
            myQuery.ExecuteParameters()
            For Each myLinked As Cydalio.Solutions.LinkedParameter In myPrimary.LinkedParameters
                Dim myLinkedQuery As Cydalio.Solutions.IQuery = Me.GetParameterQuery(myLinked.ID)
                If myLinkedQuery Is Nothing Then Continue For
                Me.GetParameter(myLinked.ID).CurrentValue = Me.GetParameter(myPrimary.ID).CurrentValue
                myLinkedQuery.ExecuteParameters()
            Next
        Next
    End Sub

    ''' <summary>
    ''' A snapshot of the current sheet: a new sheet of this document (IsPage), else a new window.
    ''' </summary>
    Public Overrides Sub NewSnapShot(Optional ByVal IsPage As Boolean = True)
        If Me.CurrentSheet Is Nothing Then Exit Sub
        Dim mySheets As New Cydalio.Solutions.ReportSheetTypes
        mySheets.Add(Me.CurrentSheet.GetReportSheet())
        If IsPage Then
            Me.AddSheet(mySheets(0), True)
        Else
            Me.AddReports(mySheets)
        End If
    End Sub

    ''' <summary>
    ''' Opens the sheets as a new document in a window of their own.
    ''' </summary>
    Private Sub AddReports(ByVal MySheets As Cydalio.Solutions.ReportSheetTypes)
        Dim myDocument As New DockMultiReport(mvarOwnerForm, MySheets)
        Dim myForm As New Form
        myForm.Text = Me.Text
        myDocument.Dock = DockStyle.Fill
        myForm.Controls.Add(myDocument)
        myForm.Show(mvarOwnerForm)
    End Sub

    Public Overrides Property Languages() As Cydalio.Common.Constants.LanguageEnum
        Get
            Dim myHost As Cydalio.Common.ILocalization = GetHost(Of Cydalio.Common.ILocalization)()
            If myHost IsNot Nothing Then Return myHost.Languages
            Return Nothing
        End Get
        Set(ByVal value As Cydalio.Common.Constants.LanguageEnum)
            For Each mySheet As Object In Me.CVReportSheets
                If TypeOf mySheet Is Cydalio.Common.ILocalization Then CType(mySheet, Cydalio.Common.ILocalization).Languages = value
            Next
        End Set
    End Property

    Public Overrides ReadOnly Property ImageList16() As System.Windows.Forms.ImageList
        Get
            Dim myHost As Cydalio.Common.IImageList = GetHost(Of Cydalio.Common.IImageList)()
            If myHost IsNot Nothing Then Return myHost.ImageList16
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property ImageList32() As System.Windows.Forms.ImageList
        Get
            Dim myHost As Cydalio.Common.IImageList = GetHost(Of Cydalio.Common.IImageList)()
            If myHost IsNot Nothing Then Return myHost.ImageList32
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Every sheet runs its queries again, between the LoadingRequested and LoadingDone events.
    ''' </summary>
    Public Overrides Sub RefreshAll()
        OnRaiseCurrentEvent(Win.OLAP.Source.CVDocumentEvents.LoadingRequested, Nothing)
        For Each mySheet As Win.OLAP.Source.CVReportSheet In Me.CVReportSheets
            mySheet.RefreshAll()
        Next
        OnRaiseCurrentEvent(Win.OLAP.Source.CVDocumentEvents.LoadingDone, Nothing)
    End Sub

    ''' <summary>
    ''' The document has changes no file holds yet (a dashboard just made from a report's sheets):
    ''' its host sets its ribbon and status bar menus again, which show whether it is saved.
    ''' </summary>
    Friend Sub SetDocumentChanged()
        HandleCVApplicationEvent(Nothing)
    End Sub
End Class
