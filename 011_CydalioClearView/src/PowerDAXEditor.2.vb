' Hosts an editable DAX query in a ribbon form and reports the outcome back through read-only
' properties. The form can be opened from a DAX table, from a saved DAX query or from a bare data
' source. Each constructor runs the same sequence: build the ribbon, raise the first-pass flag,
' load scripts, store the caller and data source, mark the form as new, wire drag, mouse and key
' handlers onto the editor's inner text area, optionally seed the text, run DAXOnLoad, then clear
' the flag. The first-pass flag therefore stays true for all loading work, including DAXOnLoad,
' and is false once construction ends.
Partial Public Class PowerDAXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILicense
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.IImageList

	''' <summary>
	''' Builds the editor from a DAX table, taking both its query data source and its pivot styles;
	''' no DAX query object is kept.
	''' </summary>
	Friend Sub New(ByRef MyCaller As IPowerPanel, ByVal MySource As Cydalio.Win.OLAP.DAXTable)

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		Me.InitialiseRibbon()
		' Raised before LoadScripts and lowered only after DAXOnLoad, so anything run during
		' construction sees the form as still loading.
		Me.mvarFirstPass = True
		Me.LoadScripts()

		mvarCaller = MyCaller
		Me.KeyPreview = True
		' The caller is dereferenced here, so it must not be Nothing; without a current panel the
		' caption stays as the designer set it.
		If Me.mvarCaller.CurrentPanel IsNot Nothing Then Me.Text = Me.mvarCaller.CurrentPanel.PanelCaption
		Me.mvarDataSource = MySource.QueryDataSource

		Me.mvarPivotStyles = MySource.PivotStyles

		' All three constructors set this to true, even when an existing saved query is opened.
		Me.mvarIsNew = True

		' Drops and key or mouse events arrive on the inner text area rather than the outer editor
		' control, so AllowDrop and the handlers are attached there.
		Me.MdxEditor.ActiveTextAreaControl.TextArea.AllowDrop = True
		AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.DragOver, New System.Windows.Forms.DragEventHandler(AddressOf Me.OnMdxEditorDragOver)
		AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.DragDrop, New System.Windows.Forms.DragEventHandler(AddressOf Me.OnMdxEditorDragDrop)
		AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.MouseUp, New System.Windows.Forms.MouseEventHandler(AddressOf Me.OnActiveTextAreaMouseUp)
		AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.MouseDown, New System.Windows.Forms.MouseEventHandler(AddressOf Me.OnActiveTextAreaMouseDown)
		AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.KeyUp, New System.Windows.Forms.KeyEventHandler(AddressOf Me.OnActiveTextAreaKeyUp)
		AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.KeyDown, New System.Windows.Forms.KeyEventHandler(AddressOf Me.OnActiveTextAreaKeyDown)

		' An empty or Nothing command text is skipped, leaving the editor with its initial text.
		If Not String.IsNullOrEmpty(MySource.CommandText) Then
			Me.MdxEditor.Text = MySource.CommandText
		End If

		' Runs after the text is seeded, so the load step works on the initial command text.
		Me.DAXOnLoad()
		Me.mvarFirstPass = False

    End Sub

	''' <summary>
	''' The only constructor that keeps the query object, and it copies DAXCommand into the editor
	''' without an emptiness check.
	''' </summary>
	Friend Sub New(ByRef MyCaller As IPowerPanel, ByVal MyDAXQuery As Cydalio.Solutions.DAXQuery)

		' This call is required by the Windows Form Designer.
		Me.InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		Me.InitialiseRibbon()
		Me.mvarFirstPass = True
        Me.LoadScripts()
		Me.mvarCaller = MyCaller
		Me.KeyPreview = True
		If Me.mvarCaller.CurrentPanel IsNot Nothing Then Me.Text = Me.mvarCaller.CurrentPanel.PanelCaption
		Me.mvarDataSource = MyDAXQuery.DataSource
		Me.mvarIsNew = True

		Me.MdxEditor.ActiveTextAreaControl.TextArea.AllowDrop = True
        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.DragOver, New System.Windows.Forms.DragEventHandler(AddressOf Me.OnMdxEditorDragOver)
        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.DragDrop, New System.Windows.Forms.DragEventHandler(AddressOf Me.OnMdxEditorDragDrop)
        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.MouseUp, New System.Windows.Forms.MouseEventHandler(AddressOf Me.OnActiveTextAreaMouseUp)
        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.MouseDown, New System.Windows.Forms.MouseEventHandler(AddressOf Me.OnActiveTextAreaMouseDown)
        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.KeyUp, New System.Windows.Forms.KeyEventHandler(AddressOf Me.OnActiveTextAreaKeyUp)
        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.KeyDown, New System.Windows.Forms.KeyEventHandler(AddressOf Me.OnActiveTextAreaKeyDown)

		Me.MdxEditor.Text = MyDAXQuery.DAXCommand
        Me.mvarDAXQuery = MyDAXQuery

		Me.DAXOnLoad()
		Me.mvarFirstPass = False
    End Sub

    ''' <summary>
    ''' Opens on a bare data source with no initial text, no pivot styles and no stored query.
    ''' </summary>
    Friend Sub New(ByRef MyCaller As IPowerPanel, ByVal MySource As Cydalio.Solutions.DataSource)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.InitialiseRibbon()
        mvarFirstPass = True
        Me.LoadScripts()
        mvarCaller = MyCaller
        Me.KeyPreview = True
        If Me.mvarCaller.CurrentPanel IsNot Nothing Then Me.Text = Me.mvarCaller.CurrentPanel.PanelCaption
        Me.mvarDataSource = MySource
        Me.mvarIsNew = True

        Me.MdxEditor.ActiveTextAreaControl.TextArea.AllowDrop = True
        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.DragOver, New System.Windows.Forms.DragEventHandler(AddressOf Me.OnMdxEditorDragOver)
        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.DragDrop, New System.Windows.Forms.DragEventHandler(AddressOf Me.OnMdxEditorDragDrop)
        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.MouseUp, New System.Windows.Forms.MouseEventHandler(AddressOf Me.OnActiveTextAreaMouseUp)
        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.MouseDown, New System.Windows.Forms.MouseEventHandler(AddressOf Me.OnActiveTextAreaMouseDown)
        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.KeyUp, New System.Windows.Forms.KeyEventHandler(AddressOf Me.OnActiveTextAreaKeyUp)
        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.KeyDown, New System.Windows.Forms.KeyEventHandler(AddressOf Me.OnActiveTextAreaKeyDown)

        Me.DAXOnLoad()
        mvarFirstPass = False

    End Sub

	Public ReadOnly Property Caller() As Cydalio.ClearView.IPowerPanel
		Get
			Return Me.mvarCaller
		End Get
	End Property


	''' <summary>
	''' None of the constructors assigns the backing field, so this reads False until it is set.
	''' </summary>
	Public ReadOnly Property IsSave() As Boolean
		Get
			Return Me.mvarIsSave
		End Get
	End Property

	Public ReadOnly Property DataSource() As Cydalio.Solutions.DataSource
		Get
			Return Me.mvarDataSource
		End Get
	End Property

	Public ReadOnly Property IsNew() As Boolean
		Get
			Return Me.mvarIsNew
		End Get
	End Property

	''' <summary>
	''' Like IsSave, this stays False unless assigned after construction.
	''' </summary>
	Public ReadOnly Property DialogOk() As Boolean
		Get
			Return Me.mvarDialogOk
		End Get
	End Property

	''' <summary>
	''' Reads through the DataSource property, so it reflects whichever source the constructor
	''' stored.
	''' </summary>
	Public ReadOnly Property Cube() As Cydalio.Connectors.Olap.Cube
		Get
            ' The data source's cube; Nothing passes
            ' through as Nothing.
            Return Me.DataSource.Cube
        End Get
    End Property






End Class
