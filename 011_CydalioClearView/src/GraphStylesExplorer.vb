' A docking tab page that hosts three style editors for a pivot graph, each on its own inner page:
' graph styles, series style and miscellaneous options. InitialiseStyles creates any editor that
' does not yet exist, gives it a visual style from the caller's colour schema, and then passes the
' graph to every editor. AdjustColorSchema later restyles the tab control and any editors that
' already exist. All three methods map the schema integer to the same input panel visual styles,
' so the tabs and editors stay visually consistent.
Option Strict On
Imports System.Windows.Forms

Imports System.Drawing.Drawing2D

Public Class GraphStylesExplorer
    Inherits C1.Win.C1Command.C1DockingTabPage

    ''' <summary>
    ''' Set once in the constructor. It supplies the image list and colour schema, and it is handed
    ''' to each editor's constructor when InitialiseStyles creates it.
    ''' </summary>
    Private mvarCaller As IPowerPanel

    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Return mvarCaller
        End Get
    End Property

    ''' <summary>
    ''' TabMain and the three pages are used only after InitializeComponent, the designer call.
    ''' MyCaller is dereferenced straight away, so passing Nothing throws a NullReferenceException
    ''' here.
    ''' </summary>
    Public Sub New(ByRef MyCaller As IPowerPanel)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        'Add any initialization after the InitializeComponent() call.

        mvarCaller = MyCaller
        ' The image list is assigned before the page image indexes are set, so that those indexes
        ' resolve against the caller's list. The first page is selected so that the explorer
        ' always opens on the styles page.
        Me.TabMain.ImageList = mvarCaller.ImageList32
        Me.TabMain.SelectedPageIndex = 0
        Me.TabMain.ColorSchema = mvarCaller.ColorSchema
        ' These indexes point into the caller's ImageList32, which was assigned to TabMain above.
        Me.PageStyles.ImageIndex = 48
        Me.PageSeriesStyle.ImageIndex = 49
        Me.PageMiscelleaneous.ImageIndex = 50

    End Sub

    ''' <summary>
    ''' Restyles the tab control and every editor created so far. An editor that is still Nothing is
    ''' skipped; it picks up the caller's schema when InitialiseStyles creates it.
    ''' </summary>
    Friend Sub AdjustColorSchema(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
        Dim myBoolean As Boolean

        Me.TabMain.ColorSchema = MyValue

        ' -> Main Input Panel
        myBoolean = Me.GraphStyleSource IsNot Nothing
        If myBoolean Then
            ' The enum is converted to an integer and matched by value. Both 0 and 7 give
            ' Office2007Blue. A value outside 0 to 7 matches no Case, so the panel keeps its
            ' previous style. For example, 4 sets Office2010Black. The same mapping appears six
            ' times in this class, three times here and three times in InitialiseStyles, so any
            ' change must be made in every copy.
            Select Case CInt(MyValue)
                Case 0, 7
                    Me.GraphStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Blue
                Case 1
                    Me.GraphStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Black
                Case 2
                    Me.GraphStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.System
                Case 3
                    Me.GraphStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Blue
                Case 4
                    Me.GraphStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Black
                Case 5
                    Me.GraphStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Silver
                Case 6
                    Me.GraphStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Silver
            End Select
        End If

        ' -> Graph Series Style Source
        myBoolean = Me.GraphSeriesStyleSource IsNot Nothing
        ' The same mapping is applied to the series style editor, if it has been created.
        If myBoolean Then
            Select Case CInt(MyValue)
                Case 0, 7
                    Me.GraphSeriesStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Blue
                Case 1
                    Me.GraphSeriesStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Black
                Case 2
                    Me.GraphSeriesStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.System
                Case 3
                    Me.GraphSeriesStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Blue
                Case 4
                    Me.GraphSeriesStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Black
                Case 5
                    Me.GraphSeriesStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Silver
                Case 6
                    Me.GraphSeriesStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Silver
            End Select
        End If

        ' -> Graph Options Souce
        myBoolean = Me.GraphOptionsSource IsNot Nothing
        ' The same mapping is applied to the options editor on the miscellaneous page, if it has
        ' been created.
        If myBoolean Then
            Select Case CInt(MyValue)
                Case 0, 7
                    Me.GraphOptionsSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Blue
                Case 1
                    Me.GraphOptionsSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Black
                Case 2
                    Me.GraphOptionsSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.System
                Case 3
                    Me.GraphOptionsSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Blue
                Case 4
                    Me.GraphOptionsSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Black
                Case 5
                    Me.GraphOptionsSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Silver
                Case 6
                    Me.GraphOptionsSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Silver
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Runs in two phases. First, each missing editor is created, docked and styled. Second, every
    ''' editor is given the graph. On repeated calls the existing editors are reused, and only the
    ''' second phase has any effect. MySelectedStyle defaults to Chart and is forwarded only to the
    ''' graph style editor.
    ''' </summary>
    Friend Sub InitialiseStyles(ByRef MyPivotGraph2D As Cydalio.Win.OLAP.PivotGraph, _
                                Optional ByVal MySelectedStyle As PivotGraphSelectedStyleEnum = PivotGraphSelectedStyleEnum.Chart)

        Dim myBoolean As Boolean
        Dim myInt As Integer

        myBoolean = Me.GraphStyleSource Is Nothing
        If myBoolean Then
            ' Docking with Fill and then adding the editor to its page makes it fill that page.
            ' The editor is created only once, because later calls find the field already set.
            Me.GraphStyleSource = New GraphStyleSource(CType(Me.Caller, IPowerPanel))
            Me.GraphStyleSource.Dock = System.Windows.Forms.DockStyle.Fill
            Me.PageStyles.Controls.Add(Me.GraphStyleSource)
            ' The style comes from the caller's current colour schema, not from the value last
            ' passed to AdjustColorSchema. If the two differ, a newly created editor can differ
            ' from editors that AdjustColorSchema restyled earlier.
            myInt = CInt(Me.Caller.ColorSchema)
            Select Case myInt
                Case 0, 7
                    Me.GraphStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Blue
                Case 1
                    Me.GraphStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Black
                Case 2
                    Me.GraphStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.System
                Case 3
                    Me.GraphStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Blue
                Case 4
                    Me.GraphStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Black
                Case 5
                    Me.GraphStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Silver
                Case 6
                    Me.GraphStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Silver
            End Select
        End If

        myBoolean = Me.GraphSeriesStyleSource Is Nothing
        If myBoolean Then
            ' The series style editor is created on the series style page, following the same
            ' pattern as the graph style editor.
            Me.GraphSeriesStyleSource = New GraphSeriesStyleSource(CType(Me.Caller, IPowerPanel))
            Me.GraphSeriesStyleSource.Dock = System.Windows.Forms.DockStyle.Fill
            Me.PageSeriesStyle.Controls.Add(Me.GraphSeriesStyleSource)
            myInt = CInt(Me.Caller.ColorSchema)
            Select Case myInt
                Case 0, 7
                    Me.GraphSeriesStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Blue
                Case 1
                    Me.GraphSeriesStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Black
                Case 2
                    Me.GraphSeriesStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.System
                Case 3
                    Me.GraphSeriesStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Blue
                Case 4
                    Me.GraphSeriesStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Black
                Case 5
                    Me.GraphSeriesStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Silver
                Case 6
                    Me.GraphSeriesStyleSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Silver
            End Select
        End If

        myBoolean = Me.GraphOptionsSource Is Nothing
        If myBoolean Then
            ' The options editor is placed on the miscellaneous page. Its colour mapping below
            ' matches that of the other two editors.
            Me.GraphOptionsSource = New GraphOptionsSource(CType(Me.Caller, IPowerPanel))
            Me.GraphOptionsSource.Dock = System.Windows.Forms.DockStyle.Fill
            Me.PageMiscelleaneous.Controls.Add(Me.GraphOptionsSource)
            myInt = CInt(Me.Caller.ColorSchema)
            Select Case myInt
                Case 0, 7
                    Me.GraphOptionsSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Blue
                Case 1
                    Me.GraphOptionsSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Black
                Case 2
                    Me.GraphOptionsSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.System
                Case 3
                    Me.GraphOptionsSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Blue
                Case 4
                    Me.GraphOptionsSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Black
                Case 5
                    Me.GraphOptionsSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Silver
                Case 6
                    Me.GraphOptionsSource.MainInputPanel.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Silver
            End Select
        End If

        ' This is the second phase. After the creation steps above each field is normally set, but
        ' each is still checked before it is used. Every editor receives the same graph reference.
        myBoolean = Me.GraphStyleSource IsNot Nothing
        If myBoolean Then
            Me.GraphStyleSource.InitialiseStyles(MyPivotGraph2D, MySelectedStyle)
        End If

        myBoolean = Me.GraphSeriesStyleSource IsNot Nothing
        If myBoolean Then
            ' The series and options editors take only the graph, so the selected style has no
            ' effect on them.
            Me.GraphSeriesStyleSource.InitialiseStyles(MyPivotGraph2D)
        End If

        myBoolean = Me.GraphOptionsSource IsNot Nothing
        If myBoolean Then
            Me.GraphOptionsSource.InitialiseStyles(MyPivotGraph2D)
        End If

    End Sub

End Class
