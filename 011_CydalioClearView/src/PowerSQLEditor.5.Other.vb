' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerSQLEditor.5.vb.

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

    ''' <summary>
    ''' Runs only the selected text of the SQL editor, never the whole script. It runs against the
    ''' database held in the database drop-down's Tag, and the run is started asynchronously through
    ''' SQLDB.
    ''' </summary>
    Private Sub OnRBExecute(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim mySqlCommand As String, myDatabase As DBDatabase

        If Me.RBDropDownDatabase.Tag Is Nothing Then Return
        ' The check passes only when the Tag's type derives directly from DBDatabase, because just
        ' its immediate base type is compared.
        If Me.RBDropDownDatabase.Tag.GetType.BaseType IsNot GetType(DBDatabase) Then Return
        mySqlCommand = Me.txtSQLCommand.SelectedText
        ' With no text selected, nothing is executed.
        If String.IsNullOrEmpty(mySqlCommand) Then Return
        myDatabase = CType(Me.RBDropDownDatabase.Tag, DBDatabase)
        ' Without an SQLDB the method returns silently, even though the database and command were
        ' found.
        If Me.SQLDB IsNot Nothing Then
            Me.SQLDB.StartAsync(myDatabase, mySqlCommand)
        End If
    End Sub

End Class
