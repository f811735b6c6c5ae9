' Handles three tree-view menu commands that each find an analysis data source and then open a
' tool on it: an OLAP query, a DAX editor or an OLAP designer. Each handler reads the clicked menu
' item's Tag. A solution folder tag opens the data source selection dialog over that folder's
' solution client, while a data source tag is used as it is. Besides the Tag, the handlers read
' only the control's Caller image list and ColorSchema, which style the dialog. They differ only
' in the final call and in how a missing data source is handled.
#Region " Imports"

#Region "3rd-party components .Net"
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports C1.Win.C1Command
Imports C1.Win.C1SuperTooltip
#End Region


#Region ".Net Framework"
Imports System.Data.SqlClient

Imports System.Drawing.Image
Imports System.Drawing.Color


Imports System.Security.AccessControl
Imports System.DirectoryServices


#End Region

#Region "Lormetro .Net"
Imports Lormetro.Core.net2

Imports Cydalio.DBServer
Imports Cydalio.Common
Imports Cydalio.Win.Controls

Imports Cydalio.Solutions
Imports Cydalio.Win.Connection
Imports Cydalio.Common.Constants

' special namespace imports
Imports SolutionFolder = Cydalio.Solutions.SolutionFolder
#End Region

#End Region

Partial Public Class SolutionSource : Inherits System.Windows.Forms.TreeView : Implements ISuperToolTip
    Implements IColorSchema, ILicense
#Region " Menus Event Handlers "

    ' the user clicks on new OLAP Query Item
    Private Sub OnMenuNewOlapQuery(ByVal MySender As Object, ByVal e As EventArgs)
        Dim DataSource As DataSource
        Dim MenuItem As System.Windows.Forms.ToolStripMenuItem
        Dim DataSourceClient As DataSourceClient
        Dim Folder As SolutionFolder

        '---- Get the new data source properties via the dialog box
        Dim ConnectionDialog As DialogSelectDataSource
        Dim BooleanValue As Boolean

        BooleanValue = MySender Is Nothing
        If BooleanValue Then Return

        ' The test is for the exact type, so a sender whose class derives from ToolStripMenuItem
        ' is ignored, the same as a sender that is not a menu item.
        BooleanValue = Not MySender.GetType Is GetType(ToolStripMenuItem)
        If BooleanValue Then Return

        '----- setup the object type variable for later usage
        MenuItem = CType(MySender, ToolStripMenuItem)
        BooleanValue = MenuItem Is Nothing
        If BooleanValue Then Return

        ' The Tag carries the context that picks the branch below, so an untagged item does
        ' nothing.
        BooleanValue = MenuItem.Tag Is Nothing
        If BooleanValue Then Return

        ' Stays Nothing when the Tag is neither of the two expected types or when the dialog does
        ' not return a data source.
        DataSource = Nothing

        ' Select Case True runs the first case whose test is True. Like the sender check, these
        ' compare exact types, so a subclass of SolutionFolder or DataSource matches neither case.
        Select Case True
            Case MenuItem.Tag.GetType Is GetType(SolutionFolder)
                Folder = CType(MenuItem.Tag, SolutionFolder)

                DataSourceClient = Folder.Solution.DataSourceClient

                ' "MSOLAP" is passed to the dialog along with the folder's solution client, the
                ' caller's 16-pixel images, the color schema and this control.
                ConnectionDialog = New DialogSelectDataSource(DataSourceClient, Me.Caller.ImageList16, "MSOLAP", Me.ColorSchema, Me)
                Try
                    ConnectionDialog.ShowDialog(Me)

                    ' A data source is taken only when the dialog reports OK and actually returned
                    ' one. Closing or cancelling leaves DataSource as Nothing.
                    BooleanValue = ConnectionDialog.DialogOk AndAlso Not ConnectionDialog.DataSource Is Nothing
                    If BooleanValue Then
                        DataSource = CType(ConnectionDialog.DataSource, DataSource)
                    End If
                Finally
                    ' Disposing in Finally releases the dialog even if ShowDialog or the cast
                    ' throws.
                    BooleanValue = Not ConnectionDialog Is Nothing
                    If BooleanValue Then
                        ConnectionDialog.Dispose()
                    End If
                End Try

            ' A tag that already is a data source skips the dialog entirely.
            Case MenuItem.Tag.GetType Is GetType(Cydalio.Solutions.DataSource)
                DataSource = CType(MenuItem.Tag, DataSource)
        End Select

        ' Only this handler stops here when no data source was found, so CreateOlapQuery is never
        ' called with Nothing.
        BooleanValue = Not DataSource Is Nothing
        If Not BooleanValue Then Return

        CreateOlapQuery(DataSource)

    End Sub


    ' the user clicks on new DAX Editor Item
    Friend Sub OnMenuNewDAXEditor(ByVal MySender As Object, ByVal e As EventArgs)
        Dim DataSource As DataSource
        Dim MenuItem As System.Windows.Forms.ToolStripMenuItem
        Dim DataSourceClient As DataSourceClient
        Dim Folder As SolutionFolder

        '---- Get the new data source properties via the dialog box
        Dim ConnectionDialog As DialogSelectDataSource
        Dim BooleanValue As Boolean

        BooleanValue = MySender Is Nothing
        If BooleanValue Then Return

        BooleanValue = Not MySender.GetType Is GetType(ToolStripMenuItem)
        If BooleanValue Then Return

        '----- setup the object type variable for later usage
        MenuItem = CType(MySender, ToolStripMenuItem)
        BooleanValue = MenuItem Is Nothing
        If BooleanValue Then Return

        BooleanValue = MenuItem.Tag Is Nothing
        If BooleanValue Then Return

        DataSource = Nothing

        ' The data source is found the same way as in the OLAP query handler. A folder tag opens
        ' the dialog, a data source tag is used directly, and any other tag leaves Nothing.
        Select Case True
            Case MenuItem.Tag.GetType Is GetType(SolutionFolder)
                Folder = CType(MenuItem.Tag, SolutionFolder)

                DataSourceClient = Folder.Solution.DataSourceClient

                ConnectionDialog = New DialogSelectDataSource(DataSourceClient, Me.Caller.ImageList16, "MSOLAP", Me.ColorSchema, Me)
                Try
                    ConnectionDialog.ShowDialog(Me)

                    BooleanValue = ConnectionDialog.DialogOk AndAlso Not ConnectionDialog.DataSource Is Nothing
                    If BooleanValue Then
                        DataSource = CType(ConnectionDialog.DataSource, DataSource)
                    End If
                Finally
                    BooleanValue = Not ConnectionDialog Is Nothing
                    If BooleanValue Then
                        ConnectionDialog.Dispose()
                    End If
                End Try

            Case MenuItem.Tag.GetType Is GetType(Cydalio.Solutions.DataSource)
                DataSource = CType(MenuItem.Tag, Cydalio.Solutions.DataSource)
        End Select

        ' No Nothing check comes before this call. After a cancelled dialog or an unexpected Tag
        ' type, NewDAXEditor receives Nothing, and what happens then is decided inside it.
        NewDAXEditor(DataSource)

    End Sub

    ' the user clicks on new OLAP Designer Item
    Friend Sub OnMenuNewOlapEditor(ByVal MySender As Object, ByVal e As EventArgs)
        Dim DataSource As DataSource
        Dim MenuItem As System.Windows.Forms.ToolStripMenuItem
        Dim DataSourceClient As DataSourceClient
        Dim Folder As SolutionFolder

        '---- Get the new data source properties via the dialog box
        Dim ConnectionDialog As DialogSelectDataSource
        Dim BooleanValue As Boolean

        BooleanValue = MySender Is Nothing
        If BooleanValue Then Return

        BooleanValue = Not MySender.GetType Is GetType(ToolStripMenuItem)
        If BooleanValue Then Return

        '----- setup the object type variable for later usage
        MenuItem = CType(MySender, ToolStripMenuItem)
        BooleanValue = MenuItem Is Nothing
        If BooleanValue Then Return

        BooleanValue = MenuItem.Tag Is Nothing
        If BooleanValue Then Return

        DataSource = Nothing

        ' The data source is found the same way as in the two handlers above; only the method
        ' called afterwards differs.
        Select Case True
            Case MenuItem.Tag.GetType Is GetType(SolutionFolder)
                Folder = CType(MenuItem.Tag, SolutionFolder)

                DataSourceClient = Folder.Solution.DataSourceClient

                ConnectionDialog = New DialogSelectDataSource(DataSourceClient, Me.Caller.ImageList16, "MSOLAP", Me.ColorSchema, Me)
                Try
                    ConnectionDialog.ShowDialog(Me)

                    BooleanValue = ConnectionDialog.DialogOk AndAlso Not ConnectionDialog.DataSource Is Nothing
                    If BooleanValue Then
                        DataSource = CType(ConnectionDialog.DataSource, DataSource)
                    End If
                Finally
                    BooleanValue = Not ConnectionDialog Is Nothing
                    If BooleanValue Then
                        ConnectionDialog.Dispose()
                    End If
                End Try

            Case MenuItem.Tag.GetType Is GetType(Cydalio.Solutions.DataSource)
                DataSource = CType(MenuItem.Tag, Cydalio.Solutions.DataSource)
        End Select

        ' As with the DAX editor, CreateOlapEditor is reached with Nothing when no data source was
        ' found.
        CreateOlapEditor(DataSource)

    End Sub
#End Region

End Class
