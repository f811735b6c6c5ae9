' Declares the controls and private state of a ribbon form that shows tree views of available
' members and levels next to a list view of selected members, and releases its designer components
' when disposed. The hierarchy, cube, pivot data and parser fields are declared here but nothing
' shown reads or writes them.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Strings
Imports Cydalio.OlapParser
Imports Cydalio.Common.Classes
Imports Cydalio.Common
Imports Cydalio.Connectors
Imports Cydalio.Olap.Data
Imports Cydalio.Win.Controls

Namespace Win.OLAP.Source
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class DialogDesignHierarchy
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema, ISuperToolTip

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ButtonOK As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.C1Ribbon.RibbonSeparator
    Friend WithEvents ButtonCancel As C1.Win.C1Ribbon.RibbonButton
    Friend WithEvents C1CommandDock1 As C1.Win.C1Command.C1CommandDock
    Friend WithEvents SPSelectedMembers As Cydalio.Win.Controls.SmartPanel
    Friend WithEvents HeaderSelectedMembers As Cydalio.Win.Controls.CPHeader
    ''' <summary>
    ''' Selected members are a flat ListView, while the available members and levels are
    ''' hierarchical TreeViews.
    ''' </summary>
    Friend WithEvents lvSelectedMembers As System.Windows.Forms.ListView
    Friend WithEvents TabLeft As C1.Win.C1Command.C1DockingTab
    Friend WithEvents tvAvailableMembers As System.Windows.Forms.TreeView
    Friend WithEvents tvAvailableLevels As System.Windows.Forms.TreeView
    Friend WithEvents TPCubeObjects As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents TabCubeObjects As Cydalio.Win.Controls.CPTabControl
    Friend WithEvents PageAdvance As Cydalio.Win.Controls.CPTabPage
    Friend WithEvents PageSimple As Cydalio.Win.Controls.CPTabPage

    Private mvarHierarchy As Hierarchy
    Private mvarFirstPass As Boolean
    Private mvarParserObjects As ParserObjects
    Public ImageList16 As ImageList
    Dim mvarCPMembers As CPStrings
    Dim mvarPivotData As PivotData
    Dim mvarCube As Cube
    Dim mvarDialogOk As Boolean
    Dim mvarCaller As Object
    Dim mvarISuperToolTip As ISuperToolTip
    ''' <summary>
    ''' The popup menu fields are plain Private, not WithEvents, so a Handles clause cannot bind to
    ''' their events.
    ''' </summary>
    Private PopupMenu As System.Windows.Forms.ContextMenuStrip
    Private MenuAdd As System.Windows.Forms.ToolStripMenuItem
    Private MenuDelete As System.Windows.Forms.ToolStripMenuItem
    Dim mvarSelectedListMember As System.Windows.Forms.ListViewItem
    Dim mvarFormatString As String

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container can be Nothing, and disposing is False on the finalizer path,
        ' where managed objects must not be touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so the form's own resources are still released.
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
