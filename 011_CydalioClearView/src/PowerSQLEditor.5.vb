' Lets the editor run the selected SQL text against a database chosen on the ribbon and reports
' the run's progress. A ribbon button handler stores the chosen database in the Tag of
' RSBSelectedDB. Execute, DatabaseName and DBDatabase all read the database back from that Tag, so
' nothing runs until one is chosen. Execute sends the query to a results table that is created on
' first use. That table reports its stages back through OnSQLTableEvents, which turns them into
' panel progress text.
Imports PowerPanels.DBServers.DBServer
Imports PowerPanels.DBServers

Imports Cydalio.Common.SmartLog
Imports Cydalio.Common.Reflection
Imports Cydalio.Common.SmartStatus
Imports Cydalio.Common.Strings
Imports Cydalio.Common.Enumeration
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Security
Imports Cydalio.Common.Network
Imports Cydalio.Common.Productivity
Imports Cydalio.Common.ServiceModel
Imports Cydalio.Common.Forms
Imports Cydalio.Common.CSPES.FormsEngine
Imports Cydalio.Common.FileSystem
Imports Cydalio.Common.Resources

Imports Cydalio.Win.Controls.CSPES.FormsEngineConstants

Imports Cydalio.Win.Common
Imports Cydalio.Win.Common.Utilities
Imports Cydalio.Win.Common.ClientServer

Imports Cydalio.Win.Controls

Imports Cydalio.Solutions
Imports Cydalio.Solutions.DataTypeResolver
Imports Cydalio.Solutions.Schema

Imports Cydalio.Win.Servers

Imports Cydalio.Win.Servers.ClientServer
Imports Cydalio.Win.SQL.OLAP
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL

Imports C1.Win.C1FlexGrid

Imports CTwoStep = Cydalio.Win.SQL.CTwoStepSource
Imports ISource = Cydalio.Win.OLAP.ISource
Imports Source = Cydalio.Win.OLAP.Source

Partial Public Class PowerSQLEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.ISQLTableEvents, Cydalio.Common.ISuperToolTip, Cydalio.Common.IColorSchema, Cydalio.Common.ILicense, Cydalio.Common.IImageList, IStatusBar

#Region "Custom Events"


    Public Sub SetCursor(ByVal MyCursor As System.Windows.Forms.Cursor) Implements IStatusBar.SetCursor
        Me.Cursor = MyCursor
    End Sub

    Public ReadOnly Property Caller As IPowerPanel
        Get
            Return mvarCaller
        End Get
    End Property

    Public ReadOnly Property DataSource As Cydalio.Solutions.DataSource
        Get
            Return mvarDataSource
        End Get
    End Property

    Public Overridable ReadOnly Property IsNew As Boolean
        Get
            Return mvarIsNew
        End Get
    End Property

    Public ReadOnly Property SQLTable As Cydalio.Win.OLAP.SQLTable Implements Cydalio.Win.OLAP.ISQLTableEvents.SQLTable
        Get
            ' The table is built only on the first read; every later read returns the same
            ' instance. It takes the editor's whole text and the data source's database name as
            ' they are at that moment.
            If mvarSqlTable Is Nothing Then
                mvarSqlTable = New Cydalio.Win.OLAP.SQLTable(Me.DataSource, Me.MdxEditor.Text, Me.DataSource.DatabaseName)
                mvarSqlTable.ColorSchema = Me.ColorSchema
                ' Setting Parent and adding the table to SPResults puts it on screen;
                ' OnSQLTableEvents also looks at this parent before acting on an event.
                mvarSqlTable.Parent = Me.SPResults
                Me.SPResults.Controls.Add(mvarSqlTable)
            End If
            Return mvarSqlTable
        End Get
    End Property

    Public Sub OnSQLTableEvents(ByRef MySender As Cydalio.Win.OLAP.SQLTable, ByVal MyProperty As Cydalio.Win.OLAP.SQLTableEvents, ByRef MyData As Object) Implements Cydalio.Win.OLAP.ISQLTableEvents.OnSQLTableEvents
        Dim myPanelText As String, mySmartPanel As Cydalio.Win.Controls.SmartPanel, myApplicationError As Cydalio.Common.ErrorInfo.ApplicationError
        Dim myIsValid As Boolean

        ' Events are dropped unless the sender's direct parent is exactly a SmartPanel (a subclass
        ' fails the GetType test) and that panel has non-empty Text.
        If MySender Is Nothing Then Return
        If MySender.Parent Is Nothing Then Return
        If MySender.Parent.GetType IsNot GetType(Cydalio.Win.Controls.SmartPanel) Then Return
        mySmartPanel = CType(MySender.Parent, Cydalio.Win.Controls.SmartPanel)
        myPanelText = mySmartPanel.Text
        If String.IsNullOrEmpty(myPanelText) Then Return

        Select Case MyProperty
            Case SQLTableEvents.ExecutionError
                ' An error box appears only when MyData is an ApplicationError with a description;
                ' the progress display is cleared either way.
                myIsValid = (MyData IsNot Nothing)
                If (myIsValid) Then
                    myApplicationError = TryCast(MyData, Cydalio.Common.ErrorInfo.ApplicationError)
                    myIsValid = Not String.IsNullOrEmpty(myApplicationError.Description)
                    If (myIsValid) Then
                        MessageBox.Show(myApplicationError.Description, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    End If
                End If
                SetPanelProgress(String.Empty, False)
            Case SQLTableEvents.SqlCommand
                SetPanelProgress(String.Empty, False)
            Case SQLTableEvents.ErrMessage
                SetPanelProgress(String.Empty, False)
            ' Preparing has an empty branch, so whatever progress text is showing stays as it is.
            Case SQLTableEvents.Preparing
            ' The running stages show a message with the progress flag set; the completion, error
            ' and command events clear it with an empty string and False.
            Case SQLTableEvents.ExecutingQuery
                SetPanelProgress("Executing query...", True)
            Case SQLTableEvents.AnalysingQuery
                SetPanelProgress("Analyzing query...", True)
            Case SQLTableEvents.DisplayingCellset
                SetPanelProgress("Displaying...", True)
            Case SQLTableEvents.ExecutionCancelling
                SetPanelProgress("Cancelling query...", True)
            Case SQLTableEvents.ExecutionCompleted
                SetPanelProgress(String.Empty, False)
        End Select
    End Sub

#End Region

#Region "Ribbon Events"

    Private Sub OnRBSelectedDB(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim myItemText As String, myDatabase As DBDatabase, myCommand As CVRibbonButton, myIsValid As Boolean

        If MySender Is Nothing Then Return
        If MySender.GetType IsNot GetType(CVRibbonButton) Then Return
        myCommand = CType(MySender, CVRibbonButton)
        If myCommand.Tag Is Nothing Then Return
        ' The Tag's immediate base type must be DBDatabase, so a plain DBDatabase instance or a
        ' deeper subclass is ignored; Execute, DatabaseName and DBDatabase use the same test.
        If myCommand.Tag.GetType.BaseType IsNot GetType(DBDatabase) Then Return
        myDatabase = CType(myCommand.Tag, DBDatabase)

        myItemText = myDatabase.Name
        ' Names longer than 20 characters are shortened for the button. For example, a
        ' 25-character name shows its first 20 characters plus "...", 23 characters in all. The
        ' full object still goes into the Tag.
        myIsValid = (myItemText.Length > 20)
        If (myIsValid) Then
            Me.RSBSelectedDB.Text = myItemText.Substring(0, System.Math.Min(20, myItemText.Length)) & "..."
        Else
            Me.RSBSelectedDB.Text = myDatabase.Name
        End If
        Me.RSBSelectedDB.Tag = myDatabase
        ' The ribbon is reinitialised only after the new database is stored in the Tag.
        Me.InitialiseRibbon()
    End Sub

    Private Sub Execute() Handles MenuExecute.Click
        Dim mySqlCommand As String, myDatabase As DBDatabase

        If Me.RSBSelectedDB.Tag Is Nothing Then Return
        If Me.RSBSelectedDB.Tag.GetType.BaseType IsNot GetType(DBDatabase) Then Return
        ' Only the highlighted text is run; with no selection the click does nothing, even if the
        ' editor holds a full query.
        mySqlCommand = Me.MdxEditor.ActiveTextAreaControl.SelectionManager.SelectedText
        If String.IsNullOrEmpty(mySqlCommand) Then Return
        myDatabase = CType(Me.RSBSelectedDB.Tag, DBDatabase)
        Try
            ' This runs on the calling thread through the editor's results table, which shows the
            ' rows. Any exception from Exec ends in the catch below with no message to the user.
            Me.SQLTable.ExecuteQuery(myDatabase, mySqlCommand)
        Catch ex As Exception

        End Try
    End Sub



#End Region

#Region "Fields"

    ''' <summary>
    ''' Returns the same selected text that Execute sends, so it is empty when nothing is
    ''' highlighted.
    ''' </summary>
    Public ReadOnly Property SQLCommand As String
        Get
            Return Me.MdxEditor.ActiveTextAreaControl.SelectionManager.SelectedText
        End Get
    End Property


    ''' <summary>
    ''' Returns an empty string rather than Nothing when no database of the accepted type has been
    ''' selected.
    ''' </summary>
    Public ReadOnly Property DatabaseName As String
        Get
            Dim myOutput As String, myDatabase As DBDatabase, myIsValid As Boolean
            myIsValid = (Me.RSBSelectedDB.Tag IsNot Nothing AndAlso Me.RSBSelectedDB.Tag.GetType.BaseType Is GetType(DBDatabase))
            If (myIsValid) Then
                myDatabase = CType(Me.RSBSelectedDB.Tag, DBDatabase)
                myOutput = myDatabase.Name
            Else
                myOutput = String.Empty
            End If
            Return myOutput
        End Get
    End Property

    Public ReadOnly Property DialogOk As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    ''' <summary>
    ''' Gives the selected database object itself, or Nothing under the same Tag type test that
    ''' DatabaseName uses.
    ''' </summary>
    Public ReadOnly Property DBDatabase As Global.PowerPanels.DBServers.DBDatabase
        Get
            Dim myDatabase As Global.PowerPanels.DBServers.DBDatabase, myIsValid As Boolean
            myIsValid = (Me.RSBSelectedDB.Tag IsNot Nothing AndAlso Me.RSBSelectedDB.Tag.GetType.BaseType Is GetType(Global.PowerPanels.DBServers.DBDatabase))
            If (myIsValid) Then
                myDatabase = CType(Me.RSBSelectedDB.Tag, Global.PowerPanels.DBServers.DBDatabase)
            Else
                myDatabase = Nothing
            End If
            Return myDatabase
        End Get
    End Property

#End Region

End Class
