' Builds the tree's right-click popup menu for one selected solution-tree object, choosing the
' entries by that object's exact runtime type: the solution client root, a solution, a data source
' client, a data source, a folder or a file. Every actionable item gets a Click handler and,
' except the two root entries, a Tag holding its target, so the shared OnMenu handlers learn their
' target from the clicked item's Tag rather than from the tree selection. Paste entries depend on
' the Tag of the object held in mvarPPCopyObject, and several entries depend on the License level
' exceeding 2. PopupMenu is cleared and rebuilt on every call, so its contents always reflect only
' the object passed last. Captions come from the private constants below, plus the shared Copy,
' Cut, Paste, Delete and Properties captions from Common.
Imports Cydalio.Common
Imports Cydalio.Solutions

Partial Public Class SolutionSource
    Inherits TreeView
    Implements ISuperToolTip
    Implements IColorSchema
    Implements ILicense

    'menus
    Private Sub PrepareContextMenu(ByVal MyDataObject As Object)
        ' Each item variable is assigned only inside the Case branch for its object type; the
        ' variables of the other branches stay Nothing and are never touched.
        Dim mnuSolution As ToolStripMenuItem
        Dim mnuChangeDataSource As ToolStripMenuItem
        Dim mnuAddServer As ToolStripMenuItem
        Dim mnuRemoveSolution As ToolStripMenuItem
        Dim oSolution As Cydalio.Solutions.Solution
        Dim mnuSolutionItem As ToolStripMenuItem
        Dim mnuClientAddServer As ToolStripMenuItem
        Dim mnuClientServer As ToolStripMenuItem
        Dim mnuClientPaste As ToolStripMenuItem
        Dim oDataSource As Cydalio.Solutions.DataSource
        Dim mnuDataSourceChange As ToolStripMenuItem
        Dim mnuDataSourceCopy As ToolStripMenuItem
        Dim mnuDataSourceDelete As ToolStripMenuItem
        Dim mnuDataSourceEdit As ToolStripMenuItem
        Dim mnuDataSourceNew As ToolStripMenuItem
        Dim mnuDataSourceRename As ToolStripMenuItem
        Dim mnuScanDataSourceObjects As ToolStripMenuItem
        Dim mnuDataSourceTools As ToolStripMenuItem
        Dim mnuDataSourceNewItem As ToolStripMenuItem
        Dim mnuDisconnectDataSource As ToolStripMenuItem
        Dim mnuFolderCopy As ToolStripMenuItem
        Dim mnuFolderCut As ToolStripMenuItem
        Dim mnuFolderDelete As ToolStripMenuItem
        Dim mnuFolderNew As ToolStripMenuItem
        Dim mnuFolderPaste As ToolStripMenuItem
        Dim mnuFolderRefresh As ToolStripMenuItem
        Dim mnuFolderRename As ToolStripMenuItem
        Dim oSolutionFolder As Cydalio.Solutions.SolutionFolder
        Dim mnuFolderNewItem As ToolStripMenuItem
        Dim mnuFileCopy As ToolStripMenuItem
        Dim mnuFileCut As ToolStripMenuItem
        Dim mnuFileDelete As ToolStripMenuItem
        Dim mnuFileEdit As ToolStripMenuItem
        Dim mnuFileExecute As ToolStripMenuItem
        Dim mnuFileExecuteAsNewWindow As ToolStripMenuItem
        Dim mnuFileProperties As ToolStripMenuItem
        Dim mnuFileRename As ToolStripMenuItem
        Dim oSolutionFile As Cydalio.Solutions.SolutionFile

        ' Clearing comes before the Nothing check, so a call with Nothing leaves an empty menu
        ' instead of the previous object's entries.
        PopupMenu.Items.Clear()

        If MyDataObject Is Nothing Then
            Exit Sub
        End If

        ' Select Case True runs the first Case whose condition is True. GetType Is GetType
        ' compares exact types, so an object of a type derived from any of these classes matches
        ' no Case and the menu stays empty.
        Select Case True

            ' The root client gets only the two solution entries, and neither carries a Tag, so
            ' their handlers cannot take a target from the sender.
            Case MyDataObject.GetType Is GetType(SolutionClient)

                mnuSolution = New ToolStripMenuItem(strNewSolution & "...")
                AddHandler mnuSolution.Click, AddressOf OnMenuAddNewSolution
                PopupMenu.Items.Add(mnuSolution)
                mnuSolution = New ToolStripMenuItem(strAddExistingSolution & "...")
                AddHandler mnuSolution.Click, AddressOf OnMenuAddExistingSolution
                PopupMenu.Items.Add(mnuSolution)

            Case MyDataObject.GetType Is GetType(Solution)

                oSolution = TryCast(MyDataObject, Solution)
                If oSolution Is Nothing Then
                    Exit Sub
                End If

                ' Both server entries carry the solution's DataSourceClient as Tag rather than the
                ' solution, so OnMenuAddOlapServer and OnMenuAddSQLServer get the same kind of
                ' target here as from the DataSourceClient branch below.
                mnuAddServer = New ToolStripMenuItem(strAddServer)
                mnuSolutionItem = New ToolStripMenuItem("Microsoft Analysis Server...")
                AddHandler mnuSolutionItem.Click, AddressOf OnMenuAddOlapServer
                mnuSolutionItem.Tag = oSolution.DataSourceClient
                mnuAddServer.DropDownItems.Add(mnuSolutionItem)
                mnuSolutionItem = New ToolStripMenuItem("Microsoft SQL Server...")
                AddHandler mnuSolutionItem.Click, AddressOf OnMenuAddSQLServer
                mnuSolutionItem.Tag = oSolution.DataSourceClient
                mnuAddServer.DropDownItems.Add(mnuSolutionItem)

                mnuRemoveSolution = New ToolStripMenuItem(strRemoveSolution)
                mnuChangeDataSource = New ToolStripMenuItem(strChangeDataSource & "...")
                AddHandler mnuRemoveSolution.Click, AddressOf OnMenuRemoveSolution
                mnuRemoveSolution.Tag = MyDataObject
                ' Personal solutions still show Remove Solution, but greyed out.
                mnuRemoveSolution.Enabled = Not oSolution.IsPersonal
                AddHandler mnuChangeDataSource.Click, AddressOf OnMenuChangeDataSource
                mnuChangeDataSource.Tag = MyDataObject

                ' The Tag is set before InitialiseNewDashboardMenus runs, so the item already
                ' carries its solution when that method receives it.
                mnuSolutionItem = New ToolStripMenuItem(strNewDashboards)
                mnuSolutionItem.Tag = MyDataObject
                InitialiseNewDashboardMenus(mnuSolutionItem)

                ' Level 3 and above adds server adding and Change Data Source around the shared
                ' entries. Lower levels only see New Dashboards and Remove Solution.
                If Me.License > 2 Then
                    PopupMenu.Items.Add(mnuAddServer)
                    PopupMenu.Items.Add(New ToolStripSeparator)
                    PopupMenu.Items.Add(mnuSolutionItem)
                    PopupMenu.Items.Add(New ToolStripSeparator)
                    PopupMenu.Items.Add(mnuRemoveSolution)
                    PopupMenu.Items.Add(New ToolStripSeparator)
                    PopupMenu.Items.Add(mnuChangeDataSource)
                Else
                    PopupMenu.Items.Add(mnuSolutionItem)
                    PopupMenu.Items.Add(New ToolStripSeparator)
                    PopupMenu.Items.Add(mnuRemoveSolution)
                End If

            Case MyDataObject.GetType Is GetType(DataSourceClient)

                ' The client itself is the Tag here, matching the DataSourceClient that the
                ' solution branch passes to the same two handlers.
                mnuClientAddServer = New ToolStripMenuItem(strAddServer)
                mnuClientServer = New ToolStripMenuItem("Microsoft Analysis Server...")
                AddHandler mnuClientServer.Click, AddressOf OnMenuAddOlapServer
                mnuClientServer.Tag = MyDataObject
                mnuClientAddServer.DropDownItems.Add(mnuClientServer)
                mnuClientServer = New ToolStripMenuItem("Microsoft SQL Server...")
                AddHandler mnuClientServer.Click, AddressOf OnMenuAddSQLServer
                mnuClientServer.Tag = MyDataObject
                mnuClientAddServer.DropDownItems.Add(mnuClientServer)
                PopupMenu.Items.Add(mnuClientAddServer)

                ' Paste appears only when the held object's Tag is exactly a DataSource. A held
                ' folder or file adds nothing here, and the separator is added only together with
                ' Paste, so the menu never ends in a separator.
                If mvarPPCopyObject IsNot Nothing AndAlso _
                   mvarPPCopyObject.Tag IsNot Nothing AndAlso _
                   mvarPPCopyObject.Tag.GetType Is GetType(DataSource) Then
                    mnuClientPaste = New ToolStripMenuItem(Common.strPaste)
                    AddHandler mnuClientPaste.Click, AddressOf OnMenuPaste
                    ' Index 14 of the tree's ImageList also supplies the folder branch's Paste
                    ' icon, so both Paste entries look the same.
                    mnuClientPaste.Image = Me.ImageList.Images(14)
                    mnuClientPaste.Tag = MyDataObject
                    PopupMenu.Items.Add(New ToolStripSeparator)
                    PopupMenu.Items.Add(mnuClientPaste)
                End If

            Case MyDataObject.GetType Is GetType(DataSource)

                mnuDataSourceNew = New ToolStripMenuItem(strNewMenu)
                mnuDataSourceRename = New ToolStripMenuItem(strRename)
                mnuDataSourceEdit = New ToolStripMenuItem(strEdit)
                mnuDataSourceTools = New ToolStripMenuItem("Tools")
                mnuDataSourceCopy = New ToolStripMenuItem(Common.strCopy)
                oDataSource = CType(MyDataObject, DataSource)

                ' The source type is matched as a string. Any value other than MSOLAP or MSSQL,
                ' including ORACLE, OLEDB and ODBC, leaves the New submenu without sub-items, but
                ' New is still added to the menu.
                Select Case oDataSource.Type
                    Case "MSOLAP"
                        ' For OLAP sources the New submenu has three groups: report and editor;
                        ' the DAX editor; then segmentation and rank analysis.
                        mnuDataSourceNewItem = New ToolStripMenuItem(strNewOlapQuery & "...")
                        AddHandler mnuDataSourceNewItem.Click, AddressOf OnMenuNewOlapQuery
                        mnuDataSourceNewItem.Tag = MyDataObject
                        mnuDataSourceNew.DropDownItems.Add(mnuDataSourceNewItem)
                        mnuDataSourceNewItem = New ToolStripMenuItem(strNewOlapEditor & "...")
                        AddHandler mnuDataSourceNewItem.Click, AddressOf OnMenuNewOlapEditor
                        mnuDataSourceNewItem.Tag = MyDataObject
                        mnuDataSourceNew.DropDownItems.Add(mnuDataSourceNewItem)
                        mnuDataSourceNew.DropDownItems.Add(New ToolStripSeparator)
                        ' This caption is written out here, while the folder branch uses
                        ' strNewDAXEditor, so the same handler appears as "DAX Editor..." here and
                        ' as "New DAX Editor..." under a folder.
                        mnuDataSourceNewItem = New ToolStripMenuItem("DAX Editor...")
                        AddHandler mnuDataSourceNewItem.Click, AddressOf OnMenuNewDAXEditor
                        mnuDataSourceNewItem.Tag = MyDataObject
                        mnuDataSourceNew.DropDownItems.Add(mnuDataSourceNewItem)
                        mnuDataSourceNew.DropDownItems.Add(New ToolStripSeparator)
                        mnuDataSourceNewItem = New ToolStripMenuItem(strNewSegmentationAnalysis & "...")
                        AddHandler mnuDataSourceNewItem.Click, AddressOf OnMenuNewSegmentationAnalysis
                        mnuDataSourceNewItem.Tag = MyDataObject
                        mnuDataSourceNew.DropDownItems.Add(mnuDataSourceNewItem)
                        mnuDataSourceNewItem = New ToolStripMenuItem(strNewRankAnalysis & "...")
                        AddHandler mnuDataSourceNewItem.Click, AddressOf OnMenuNewRankAnalysis
                        mnuDataSourceNewItem.Tag = MyDataObject
                        mnuDataSourceNew.DropDownItems.Add(mnuDataSourceNewItem)

                    Case "MSSQL"
                        mnuDataSourceNewItem = New ToolStripMenuItem(strNewSQLEditor & "...")
                        AddHandler mnuDataSourceNewItem.Click, AddressOf OnMenuNewSQLEditor
                        mnuDataSourceNewItem.Tag = MyDataObject
                        mnuDataSourceNew.DropDownItems.Add(mnuDataSourceNewItem)

                    Case "ORACLE"

                    Case "OLEDB"

                    Case "ODBC"

                End Select

                mnuDataSourceDelete = New ToolStripMenuItem(Common.strDelete)
                AddHandler mnuDataSourceDelete.Click, AddressOf OnMenuDelete
                mnuDataSourceDelete.Tag = MyDataObject
                AddHandler mnuDataSourceRename.Click, AddressOf OnMenuRename
                mnuDataSourceRename.Tag = MyDataObject
                AddHandler mnuDataSourceEdit.Click, AddressOf OnMenuEdit
                mnuDataSourceEdit.Tag = MyDataObject

                ' OnMenuChangeDataSource is also wired in the solution branch with the Solution as
                ' Tag, so that handler receives either a Solution or a DataSource.
                mnuDataSourceChange = New ToolStripMenuItem(strChangeDataSource & "...")
                AddHandler mnuDataSourceChange.Click, AddressOf OnMenuChangeDataSource
                mnuDataSourceChange.Tag = MyDataObject
                mnuScanDataSourceObjects = New ToolStripMenuItem(strScanDataSourceObjects & "...")
                AddHandler mnuScanDataSourceObjects.Click, AddressOf OnMenuScanDataSourceObjects
                mnuScanDataSourceObjects.Tag = MyDataObject
                ' The Tools submenu holds Change Data Source and Scan Data Source Objects, split
                ' by a separator.
                mnuDataSourceTools.DropDownItems.Add(mnuDataSourceChange)
                mnuDataSourceTools.DropDownItems.Add(New ToolStripSeparator)
                mnuDataSourceTools.DropDownItems.Add(mnuScanDataSourceObjects)

                AddHandler mnuDataSourceCopy.Click, AddressOf OnMenuCopy
                mnuDataSourceCopy.Image = Me.ImageList.Images(4)
                mnuDataSourceCopy.Tag = MyDataObject

                ' A data source has no Paste entry, since pasting data sources is only offered on
                ' a data source client.
                PopupMenu.Items.Add(mnuDataSourceNew)
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(mnuDataSourceDelete)
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(mnuDataSourceCopy)
                PopupMenu.Items.Add(mnuDataSourceRename)

                ' Disconnect and its leading separator are added only when IsCubeAvailable is True
                ' at the moment the menu is built.
                If oDataSource IsNot Nothing AndAlso oDataSource.IsCubeAvailable Then
                    mnuDisconnectDataSource = New ToolStripMenuItem(strDisconnectDataSource)
                    AddHandler mnuDisconnectDataSource.Click, AddressOf OnMenuDisconnectDataSource
                    mnuDisconnectDataSource.Tag = MyDataObject
                    PopupMenu.Items.Add(New ToolStripSeparator)
                    PopupMenu.Items.Add(mnuDisconnectDataSource)
                End If

                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(mnuDataSourceEdit)
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(mnuDataSourceTools)

            Case MyDataObject.GetType Is GetType(SolutionFolder)

                oSolutionFolder = CType(MyDataObject, SolutionFolder)
                mnuFolderNew = New ToolStripMenuItem(strNewMenu)

                ' The OLAP and DAX creators are offered under any folder at License 3 or above,
                ' without the data source Type check used in the branch above.
                If Me.License > 2 Then
                    mnuFolderNewItem = New ToolStripMenuItem(strNewOlapQuery & "...")
                    AddHandler mnuFolderNewItem.Click, AddressOf OnMenuNewOlapQuery
                    mnuFolderNewItem.Tag = MyDataObject
                    mnuFolderNew.DropDownItems.Add(mnuFolderNewItem)
                    mnuFolderNewItem = New ToolStripMenuItem(strNewOlapEditor & "...")
                    AddHandler mnuFolderNewItem.Click, AddressOf OnMenuNewOlapEditor
                    mnuFolderNewItem.Tag = MyDataObject
                    mnuFolderNew.DropDownItems.Add(mnuFolderNewItem)
                    mnuFolderNew.DropDownItems.Add(New ToolStripSeparator)
                    mnuFolderNewItem = New ToolStripMenuItem(strNewDAXEditor & "...")
                    AddHandler mnuFolderNewItem.Click, AddressOf OnMenuNewDAXEditor
                    mnuFolderNewItem.Tag = MyDataObject
                    mnuFolderNew.DropDownItems.Add(mnuFolderNewItem)
                    mnuFolderNew.DropDownItems.Add(New ToolStripSeparator)
                End If

                ' New Dashboard is present at every License level. Worked order: at License 3 the
                ' New submenu reads OLAP Report, OLAP Editor, separator, DAX Editor, separator,
                ' Dashboard, separator, Segmentation, Rank, separator, Folder. At License 2 it
                ' reads Dashboard, separator, Folder.
                mnuFolderNewItem = New ToolStripMenuItem(strNewDashboards)
                mnuFolderNewItem.Tag = MyDataObject
                InitialiseNewDashboardMenus(mnuFolderNewItem)
                mnuFolderNew.DropDownItems.Add(mnuFolderNewItem)

                If Me.License > 2 Then
                    mnuFolderNew.DropDownItems.Add(New ToolStripSeparator)
                    mnuFolderNewItem = New ToolStripMenuItem(strNewSegmentationAnalysis & "...")
                    AddHandler mnuFolderNewItem.Click, AddressOf OnMenuNewSegmentationAnalysis
                    mnuFolderNewItem.Tag = MyDataObject
                    mnuFolderNew.DropDownItems.Add(mnuFolderNewItem)
                    mnuFolderNewItem = New ToolStripMenuItem(strNewRankAnalysis & "...")
                    AddHandler mnuFolderNewItem.Click, AddressOf OnMenuNewRankAnalysis
                    mnuFolderNewItem.Tag = MyDataObject
                    mnuFolderNew.DropDownItems.Add(mnuFolderNewItem)
                End If

                mnuFolderNew.DropDownItems.Add(New ToolStripSeparator)
                mnuFolderNewItem = New ToolStripMenuItem(strNewFolder & "...")
                ' This icon comes from the main window's ImageList16, not this tree's, so index 9
                ' refers to the owner's list.
                mnuFolderNewItem.Image = Me.Caller.ImageList16.Images(9)
                AddHandler mnuFolderNewItem.Click, AddressOf OnMenuNewFolder
                mnuFolderNewItem.Tag = MyDataObject
                mnuFolderNew.DropDownItems.Add(mnuFolderNewItem)

                ' Cut, Copy, Paste and Rename start disabled and are switched on by the checks
                ' below, so any item no check enables stays greyed.
                mnuFolderDelete = New ToolStripMenuItem(Common.strDelete)
                AddHandler mnuFolderDelete.Click, AddressOf OnMenuDelete
                mnuFolderDelete.Tag = MyDataObject
                mnuFolderCut = New ToolStripMenuItem(Common.strCut)
                mnuFolderCopy = New ToolStripMenuItem(Common.strCopy)
                mnuFolderPaste = New ToolStripMenuItem(Common.strPaste)
                mnuFolderRename = New ToolStripMenuItem(strRename)

                AddHandler mnuFolderCut.Click, AddressOf OnMenuCut
                mnuFolderCut.Image = Me.ImageList.Images(5)
                mnuFolderCut.Tag = MyDataObject
                mnuFolderCut.Enabled = False
                AddHandler mnuFolderCopy.Click, AddressOf OnMenuCopy
                mnuFolderCopy.Image = Me.ImageList.Images(4)
                mnuFolderCopy.Tag = MyDataObject
                mnuFolderCopy.Enabled = False
                AddHandler mnuFolderPaste.Click, AddressOf OnMenuPaste
                mnuFolderPaste.Image = Me.ImageList.Images(14)
                mnuFolderPaste.Tag = MyDataObject
                mnuFolderPaste.Enabled = False
                AddHandler mnuFolderRename.Click, AddressOf OnMenuRename
                mnuFolderRename.Tag = MyDataObject
                mnuFolderRename.Enabled = False

                ' A folder accepts a held folder or file, but a held DataSource leaves Paste
                ' disabled, which mirrors the DataSourceClient rule above.
                If mvarPPCopyObject IsNot Nothing AndAlso _
                   mvarPPCopyObject.Tag IsNot Nothing AndAlso _
                   (mvarPPCopyObject.Tag.GetType Is GetType(SolutionFolder) OrElse _
                    mvarPPCopyObject.Tag.GetType Is GetType(SolutionFile)) Then
                    mnuFolderPaste.Enabled = True
                End If

                ' A folder with no Parent is treated as the root: Delete is disabled and Cut, Copy
                ' and Rename stay off. Any other folder keeps Delete enabled and gets Cut, Copy
                ' and Rename. Paste is decided separately, so the root can still receive pasted
                ' items.
                If oSolutionFolder.Parent Is Nothing Then
                    mnuFolderDelete.Enabled = False
                Else
                    mnuFolderCut.Enabled = True
                    mnuFolderCopy.Enabled = True
                    mnuFolderRename.Enabled = True
                End If

                ' Refresh is enabled for every folder, the root included.
                mnuFolderRefresh = New ToolStripMenuItem(strRefresh)
                AddHandler mnuFolderRefresh.Click, AddressOf OnMenuRefresh
                mnuFolderRefresh.Image = Me.ImageList.Images(20)
                mnuFolderRefresh.Tag = MyDataObject

                ' Unlike the License check in the solution branch, which leaves items out,
                ' disabled folder items are still added and show greyed.
                PopupMenu.Items.Add(mnuFolderNew)
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(mnuFolderCut)
                PopupMenu.Items.Add(mnuFolderCopy)
                PopupMenu.Items.Add(mnuFolderPaste)
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(mnuFolderRefresh)
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(mnuFolderRename)
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(mnuFolderDelete)

            Case MyDataObject.GetType Is GetType(SolutionFile)

                oSolutionFile = CType(MyDataObject, SolutionFile)
                mnuFileExecute = New ToolStripMenuItem(strExecute)
                ' The caption is built by concatenation. With the constants below it reads
                ' "Execute (New Window )", with a space before the closing parenthesis.
                mnuFileExecuteAsNewWindow = New ToolStripMenuItem(strExecute & " (" & strNewWindow & " )")
                mnuFileCut = New ToolStripMenuItem(Common.strCut)
                mnuFileCopy = New ToolStripMenuItem(Common.strCopy)
                mnuFileRename = New ToolStripMenuItem(strRename)
                mnuFileProperties = New ToolStripMenuItem(Common.strProperties)
                mnuFileDelete = New ToolStripMenuItem(Common.strDelete)
                mnuFileEdit = New ToolStripMenuItem(strEdit)

                AddHandler mnuFileDelete.Click, AddressOf OnMenuDelete
                ' Only the file branch gives Delete an icon; folder and data source Delete items
                ' have none.
                mnuFileDelete.Image = Me.ImageList.Images(7)
                mnuFileDelete.Tag = MyDataObject
                AddHandler mnuFileExecuteAsNewWindow.Click, AddressOf OnMenuExecuteAsNewWindow
                mnuFileExecuteAsNewWindow.Tag = MyDataObject
                AddHandler mnuFileExecute.Click, AddressOf OnMenuExecute
                mnuFileExecute.Tag = MyDataObject
                AddHandler mnuFileCut.Click, AddressOf OnMenuCut
                mnuFileCut.Image = Me.ImageList.Images(5)
                mnuFileCut.Tag = MyDataObject
                AddHandler mnuFileCopy.Click, AddressOf OnMenuCopy
                mnuFileCopy.Image = Me.ImageList.Images(4)
                mnuFileCopy.Tag = MyDataObject
                AddHandler mnuFileRename.Click, AddressOf OnMenuRename
                mnuFileRename.Tag = MyDataObject
                AddHandler mnuFileEdit.Click, AddressOf OnMenuEdit
                ' The main window must implement ISolutionClientObjects, or this cast throws and no
                ' file menu is built. Edit is disabled while the file is already open, but Execute
                ' stays available.
                mnuFileEdit.Enabled = Not Me.Caller.IsSolutionFileOpened(oSolutionFile)
                mnuFileEdit.Tag = MyDataObject
                AddHandler mnuFileProperties.Click, AddressOf OnMenuProperties
                mnuFileProperties.Image = Me.ImageList.Images(18)
                mnuFileProperties.Tag = MyDataObject

                ' A file has no Paste or New entries, so nothing can be pasted or created on a
                ' file node.
                PopupMenu.Items.Add(mnuFileExecute)
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(mnuFileExecuteAsNewWindow)
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(mnuFileCut)
                PopupMenu.Items.Add(mnuFileCopy)
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(mnuFileRename)
                PopupMenu.Items.Add(mnuFileEdit)
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(mnuFileDelete)
                PopupMenu.Items.Add(New ToolStripSeparator)
                PopupMenu.Items.Add(mnuFileProperties)

        End Select

    End Sub

    ''' <summary>
    ''' The captions of the solution explorer's context menu.
    ''' </summary>
    Private Const strAddExistingSolution As String = "Add Existing Solution"
    ''' <summary>
    ''' Captions are stored without a trailing "..."; the builder appends it where used, so
    ''' strChangeDataSource shows as "Change Data Source..." in both the solution and data source
    ''' branches.
    ''' </summary>
    Private Const strAddServer As String = "Add Server"
    Private Const strChangeDataSource As String = "Change Data Source"
    Private Const strDisconnectDataSource As String = "Disconnect Data Source"
    Private Const strEdit As String = "Edit"
    Private Const strExecute As String = "Execute"
    ''' <summary>
    ''' Used only by the folder branch; the data source branch writes its own DAX caption.
    ''' </summary>
    Private Const strNewDAXEditor As String = "New DAX Editor"
    ''' <summary>
    ''' Used without a trailing "..." in both the solution branch and the folder branch.
    ''' </summary>
    Private Const strNewDashboards As String = "New Dashboard"
    Private Const strNewFolder As String = "New Folder"
    Private Const strNewMenu As String = "New"
    Private Const strNewOlapEditor As String = "New OLAP Editor"
    Private Const strNewOlapQuery As String = "New OLAP Report"
    Private Const strNewRankAnalysis As String = "New Rank Analysis"
    Private Const strNewSegmentationAnalysis As String = "New Segmentation Analysis"
    Private Const strNewSolution As String = "New Solution"
    ''' <summary>
    ''' Used only inside the Execute in new window caption of the file branch.
    ''' </summary>
    Private Const strNewWindow As String = "New Window"
    Private Const strRefresh As String = "Refresh"
    Private Const strRemoveSolution As String = "Remove Solution"
    Private Const strRename As String = "Rename"
    Private Const strScanDataSourceObjects As String = "Scan Data Source Objects"
End Class
