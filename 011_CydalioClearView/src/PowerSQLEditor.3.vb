' Builds the SQL editor form in one of two modes: editing the command text of an existing SQL
' table, or writing a new query from a SqlQuery. Both constructors run the same order: designer
' setup and control setup, then the caller, then the skin and ribbon, then text-area event wiring,
' then loading the SQL text, and last InitialiseSQLEditor. The mvarIsNew flag records which mode
' was used, and the fields each mode fills differ.
Option Explicit On
Option Strict On

Imports System.Windows.Forms
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Utilities
Imports Cydalio.Common.Win.Constants
Imports Cydalio.OlapServer
Imports Cydalio.Solutions
Imports Cydalio.Win.Common.Constants
Imports Cydalio.Common.Resources
Imports PowerPanels.Repositories
Imports Cydalio.Win.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Common.OlapServer
Imports PowerPanels.DBServers

Partial Public Class PowerSQLEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.ISQLTableEvents, Cydalio.Common.ISuperToolTip, Cydalio.Common.IColorSchema, Cydalio.Common.ILicense, Cydalio.Common.IImageList, IStatusBar

    Friend Sub New(ByRef MyCaller As IPowerPanel, ByVal MySQLTable As Cydalio.Win.OLAP.SQLTable)

        MyBase.New()

        InitializeComponent()

        Call InitialiseControls()

        mvarCaller = MyCaller

        mvarDataSource = MySQLTable.QueryDataSource
        ' DirectCast throws InvalidCastException if the table's database is not the PowerPanels
        ' DBServers type, so construction fails there.
        mvarDBDatabase = DirectCast(MySQLTable.DBDatabase, Global.PowerPanels.DBServers.DBDatabase)

        ' Marks an edit of an existing table. In this mode mvarSqlQuery is never assigned.
        mvarIsNew = False


        ' Needs mvarCaller assigned above.
        Me.VisualStyle = PPCommonRoutines.FormSkin(mvarCaller.ColorSchema)

        Call InitialiseRibbon()

        ' Without AllowDrop, Windows Forms never raises DragOver or DragDrop, so the drop handlers
        ' wired below would not run.
        Me.MdxEditor.ActiveTextAreaControl.TextArea.AllowDrop = True

        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.DragOver, AddressOf OnMdxEditorDragOver
        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.DragDrop, AddressOf OnMdxEditorDragDrop

        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.MouseUp, AddressOf OnActiveTextAreaMouseUp
        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.MouseDown, AddressOf OnActiveTextAreaMouseDown
        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.KeyUp, AddressOf OnActiveTextAreaKeyUp
        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.KeyDown, AddressOf OnActiveTextAreaKeyDown

        Me.MdxEditor.Text = MySQLTable.CommandText

        ' Runs after the text is loaded, so editor setup sees the table's existing SQL.
        Call InitialiseSQLEditor()

    End Sub


    Friend Sub New(ByRef MyCaller As IPowerPanel, ByVal MySqlQuery As Cydalio.Solutions.SqlQuery)

        MyBase.New()

        InitializeComponent()

        Call InitialiseControls()

        mvarCaller = MyCaller

        ' DirectCast throws if the query's data source is not a Solutions DataSource. This mode
        ' leaves mvarDBDatabase unset.
        mvarDataSource = DirectCast(MySqlQuery.DataSource, Cydalio.Solutions.DataSource)

        mvarIsNew = True


        Me.VisualStyle = PPCommonRoutines.FormSkin(mvarCaller.ColorSchema)

        Call InitialiseRibbon()

        Me.MdxEditor.ActiveTextAreaControl.TextArea.AllowDrop = True

        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.DragOver, AddressOf OnMdxEditorDragOver
        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.DragDrop, AddressOf OnMdxEditorDragDrop

        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.MouseUp, AddressOf OnActiveTextAreaMouseUp
        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.MouseDown, AddressOf OnActiveTextAreaMouseDown
        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.KeyUp, AddressOf OnActiveTextAreaKeyUp
        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.KeyDown, AddressOf OnActiveTextAreaKeyDown

        Me.MdxEditor.Text = MySqlQuery.OrginalSql

        ' Only this constructor keeps the query object, alongside mvarIsNew = True.
        mvarSqlQuery = MySqlQuery

        Call InitialiseSQLEditor()

    End Sub

End Class
