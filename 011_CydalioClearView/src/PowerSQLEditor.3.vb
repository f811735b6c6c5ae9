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

    ''' <summary>
    ''' Opens the SQL of an existing table. mvarSqlQuery stays Nothing on this path.
    ''' </summary>
    Friend Sub New(ByRef MyCaller As IPowerPanel, ByVal MySQLTable As Cydalio.Win.OLAP.SQLTable)

        MyBase.New()

        InitializeComponent()

        Call InitializeControls()

        mvarCaller = MyCaller

        ' DirectCast throws InvalidCastException if the table's source or database is of another
        ' type; Nothing passes through as Nothing.
        mvarDataSource = DirectCast(MySQLTable.QueryDataSource, Cydalio.Solutions.DataSource)
        mvarDBDatabase = DirectCast(MySQLTable.DBDatabase, Global.PowerPanels.DBServers.DBDatabase)

        mvarIsNew = False

        Me.EnableOleValidation = True

        ' Needs mvarCaller assigned above and a caller with a non-null ParentForm.
        Me.VisualStyle = mvarCaller.ParentForm.VisualStyle

        Call InitialiseRibbon()

        ' DragOver and DragDrop below are raised only while AllowDrop is True.
        Me.ActiveTextArea.ActiveTextAreaControl.TextArea.AllowDrop = True

        AddHandler Me.ActiveTextArea.ActiveTextAreaControl.TextArea.DragOver, AddressOf OnMdxEditorDragOver
        AddHandler Me.ActiveTextArea.ActiveTextAreaControl.TextArea.DragDrop, AddressOf OnMdxEditorDragDrop

        AddHandler Me.ActiveTextArea.ActiveTextAreaControl.TextArea.MouseUp, AddressOf OnActiveTextAreaMouseUp
        AddHandler Me.ActiveTextArea.ActiveTextAreaControl.TextArea.MouseDown, AddressOf OnActiveTextAreaMouseDown
        AddHandler Me.ActiveTextArea.ActiveTextAreaControl.TextArea.KeyUp, AddressOf OnActiveTextAreaKeyUp
        AddHandler Me.ActiveTextArea.ActiveTextAreaControl.TextArea.KeyDown, AddressOf OnActiveTextAreaKeyDown

        Me.ActiveTextArea.Text = MySQLTable.SqlString

        Call ConfigureSqlEditor()

    End Sub


    ''' <summary>
    ''' Opens a saved query. mvarDBDatabase stays Nothing on this path, so code reading it must
    ''' allow for that.
    ''' </summary>
    Friend Sub New(ByRef MyCaller As IPowerPanel, ByVal MySqlQuery As Cydalio.Solutions.SqlQuery)

        MyBase.New()

        InitializeComponent()

        Call InitializeControls()

        mvarCaller = MyCaller

        mvarDataSource = DirectCast(MySqlQuery.DataSource, Cydalio.Solutions.DataSource)

        ' The query path is the only one that sets this flag to True.
        mvarIsNew = True

        Me.EnableOleValidation = True

        Me.VisualStyle = mvarCaller.ParentForm.VisualStyle

        Call InitialiseRibbon()

        Me.ActiveTextArea.ActiveTextAreaControl.TextArea.AllowDrop = True

        AddHandler Me.ActiveTextArea.ActiveTextAreaControl.TextArea.DragOver, AddressOf OnMdxEditorDragOver
        AddHandler Me.ActiveTextArea.ActiveTextAreaControl.TextArea.DragDrop, AddressOf OnMdxEditorDragDrop

        AddHandler Me.ActiveTextArea.ActiveTextAreaControl.TextArea.MouseUp, AddressOf OnActiveTextAreaMouseUp
        AddHandler Me.ActiveTextArea.ActiveTextAreaControl.TextArea.MouseDown, AddressOf OnActiveTextAreaMouseDown
        AddHandler Me.ActiveTextArea.ActiveTextAreaControl.TextArea.KeyUp, AddressOf OnActiveTextAreaKeyUp
        AddHandler Me.ActiveTextArea.ActiveTextAreaControl.TextArea.KeyDown, AddressOf OnActiveTextAreaKeyDown

        Me.ActiveTextArea.Text = MySqlQuery.SelectSql

        mvarSqlQuery = MySqlQuery

        Call ConfigureSqlEditor()

    End Sub

End Class
