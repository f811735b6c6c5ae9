' Left out (README): the print dialog: called only by pieces that are themselves left out.
Partial Public Class FormPrintReport
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Controls "

    Private WithEvents dtMain As C1.Win.C1Command.C1DockingTab
    Private WithEvents dtpPages As C1.Win.C1Command.C1DockingTabPage
    Private WithEvents dtpOutline As C1.Win.C1Command.C1DockingTabPage
    Private WithEvents dtpSearch As C1.Win.C1Command.C1DockingTabPage
    Private WithEvents ptspMain As C1.Win.C1Preview.C1PreviewTextSearchPanel
    Private WithEvents ppMain As C1.Win.C1Preview.C1PreviewPane

#End Region

#Region " Fields "

    Private WithEvents mvarCVPrintDocument As CVPrintDocument

#End Region

#Region " Constructors "

    Public Sub New(ByRef MyCaller As IPowerPanel)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mvarCaller = MyCaller

    End Sub

    Public Sub New(ByRef MyCaller As IPowerPanel, ByVal MyPrintProcedure As PrintProcedureDelegate)
        Me.New(MyCaller)

        mvarPrintProcedure = MyPrintProcedure
    End Sub


    Private Sub OnRealPrintButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

        Catch exWin32Exception As ComponentModel.Win32Exception

        Catch exException As System.Exception

        End Try
    End Sub
#End Region

#Region " Methods "


    ''' <summary>
    ''' BeginUpdate and EndUpdate share a nesting counter, so every BeginUpdate needs its own
    ''' EndUpdate; after two BeginUpdate calls and one EndUpdate the counter is 1 and
    ''' DisplayDocument still returns early.
    ''' </summary>
    Private Sub BeginUpdate()
        Me.mvarUpdateCounter += 1
    End Sub

    Private Sub EndUpdate()
        Me.mvarUpdateCounter -= 1
    End Sub

    ''' <summary>
    ''' Any nonzero count means an update is in progress, including a negative count left by an
    ''' unmatched EndUpdate.
    ''' </summary>
    Private Function Updating() As Boolean
        Return (Me.mvarUpdateCounter <> 0)
    End Function

#End Region

    ''' <summary>
    ''' Regenerates the content by passing the document to the print procedure; if either the
    ''' procedure or the document is missing, nothing is generated.
    ''' </summary>
    Private Sub OnCVPrintDocument_GenerateDocument(ByVal MySender As Object, ByVal e As System.EventArgs) Handles mvarCVPrintDocument.GenerateDocument
        Dim mvarHasPrintProcedure As Boolean
        mvarHasPrintProcedure = (Me.mvarPrintProcedure IsNot Nothing) AndAlso (Me.mvarCVPrintDocument IsNot Nothing)

        If (Not mvarHasPrintProcedure) Then Return

        Me.mvarPrintProcedure(Me.mvarCVPrintDocument)
    End Sub

    Private Sub OnCVPrintDocument_LongOperation(ByVal MySender As Object, ByVal e As C1.C1Preview.LongOperationEventArgs) Handles mvarCVPrintDocument.LongOperation

    End Sub

    ''' <summary>
    ''' Builds the document through the print procedure and shows a wait cursor meanwhile; it does
    ''' nothing while an update is in progress.
    ''' </summary>
    Public Sub DisplayDocument()
        Dim mvarMouseCursor As Cursor

        'Test if you can Update the document.
        If (Me.Updating()) Then Return

        ' The current cursor is saved so it can be put back afterwards, rather than resetting to a
        ' default cursor.
        mvarMouseCursor = Me.Cursor

        'Show the wait Cursor
        Me.Cursor = Cursors.WaitCursor

        ' The document comes from the overridable PrintDocument property, so a derived form that
        ' overrides it changes which document the procedure fills.
        If (Me.mvarPrintProcedure IsNot Nothing) Then Me.mvarPrintProcedure(Me.PrintDocument)

        'Reset the Cursor.
        Me.Cursor = mvarMouseCursor
    End Sub

    Public Overridable ReadOnly Property PrintDocument() As CVPrintDocument
        Get
            Return Me.mvarCVPrintDocument
        End Get
    End Property

    Public Property PrintProcedure() As PrintProcedureDelegate
        Get
            Return Me.mvarPrintProcedure
        End Get
        Set(ByVal value As PrintProcedureDelegate)
            Me.mvarPrintProcedure = value
        End Set
    End Property

    Private Sub OnRBPageSetup(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim mvarPageSetupDlg As New PageSetupDialog
        Dim mvarChanged As Boolean

        Try
            ' The dialog edits page settings of the inner document held by the wrapper.
            mvarPageSetupDlg.Document = Me.PrintDocument.PrintDocument

            mvarPageSetupDlg.ShowDialog(Me)

            ' Only a different document reference after the dialog is written back to the wrapper;
            ' changes made in place keep the same reference and are not reassigned.
            mvarChanged = Not mvarPageSetupDlg.Document.Equals(Me.PrintDocument.PrintDocument)

            If (mvarChanged) Then
                Me.PrintDocument.PrintDocument = mvarPageSetupDlg.Document
            End If

        Finally
            ' The flag is reused here only to decide whether the dialog needs disposing.
            mvarChanged = (mvarPageSetupDlg IsNot Nothing)

            If (mvarChanged) Then mvarPageSetupDlg.Dispose()
        End Try
    End Sub


    Private Sub OnRBPrint(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Prints through the wrapper that the PrintDocument property returns.
        Me.PrintDocument.Print()
    End Sub

End Class
