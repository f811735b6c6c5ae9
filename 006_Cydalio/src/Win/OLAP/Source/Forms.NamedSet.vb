' Dialog form for defining or editing an OLAP named set. Each of its three constructors starts
' from a different object: a cube for a brand-new set, an existing named set, or a named set
' group. Each one derives the same shared state: the cube, the set, the group, the image list and
' the tooltip provider. Each also fills the name and group text boxes as far as its input allows.
' All three wire the same key handler and MDX-editor drag-and-drop handlers and open on the first
' tab. Callers then read the cube, the MDX text and the OK flag through read-only properties.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Constants.Olap

Namespace Win.OLAP.Source

    Partial Public Class FormNamedSet
        Inherits C1.Win.C1Ribbon.C1RibbonForm

        Implements Cydalio.Common.IColorSchema
        Implements Cydalio.Common.ISuperToolTip

        ''' <summary>
        ''' Starts a new named set with no set or group. Both text boxes are explicitly cleared so
        ''' nothing from the designer defaults shows through.
        ''' </summary>
        Public Sub New(ByVal MyCaller As Object, _
                       ByVal MyCube As Cydalio.Connectors.Olap.Cube, _
                       ByVal MyImageList16 As System.Windows.Forms.ImageList, _
                       ByVal MyColorSchema As Cydalio.Common.Constants.ColorSchemaEnum, _
                       ByRef MyISuperToolTip As Cydalio.Common.ISuperToolTip)

            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            AddHandler Me.KeyDown, AddressOf DialogPopupCreateFile_KeyDown
            mvarHiearchies = Nothing

            mvarCaller = MyCaller
            mvarNamedSet = Nothing
            mvarNamedSetGroup = Nothing
            mvarCube = MyCube
            ImageList16 = MyImageList16
            ' The OK flag starts False. Callers reading DialogOk see False unless the form changes
            ' this field before closing.
            mvarDialogOk = False
            Me.TextBoxMemberName.Text = ""
            Me.TextGroup.Text = ""
            Me.AllowDrop = True

            'Set iColorSchema Items
            Me.ColorSchema = MyColorSchema

            mvarISuperToolTip = MyISuperToolTip
            Me.TextBoxMemberName.Focus()

            ' Drag events arrive at the editor's inner text area rather than the form. That area
            ' therefore needs its own AllowDrop flag and its own DragOver and DragDrop handlers,
            ' in addition to Me.AllowDrop.
            Me.MdxEditor.Editor.TextArea.AllowDrop = True
            AddHandler Me.MdxEditor.Editor.TextArea.DragOver, AddressOf OnMdxEditorDragOver
            AddHandler Me.MdxEditor.Editor.TextArea.DragDrop, AddressOf OnMdxEditorDragDrop
            Me.TabMain.SelectedIndex = 0
        End Sub

        ''' <summary>
        ''' Edits an existing named set. The cube, name and group all come from MyNamedSet, so the
        ''' set must not be Nothing and must have a group. Otherwise reading .Cube or
        ''' .NamedSetGroup.Name throws a NullReferenceException.
        ''' </summary>
        Public Sub New(ByVal MyCaller As Object, _
                      ByVal MyNamedSet As Cydalio.Connectors.Olap.NamedSet, _
                      ByVal MyImageList16 As System.Windows.Forms.ImageList, _
                      ByVal myColorSchema As Cydalio.Common.Constants.ColorSchemaEnum, _
                      ByRef MyISuperToolTip As Cydalio.Common.ISuperToolTip)

            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            AddHandler Me.KeyDown, AddressOf DialogPopupCreateFile_KeyDown
            mvarHiearchies = Nothing

            mvarCaller = MyCaller
            mvarNamedSet = MyNamedSet
            mvarCube = mvarNamedSet.Cube
            ImageList16 = MyImageList16
            mvarDialogOk = False
            Me.TextBoxMemberName.Text = mvarNamedSet.Name
            mvarNamedSetGroup = mvarNamedSet.NamedSetGroup
            Me.TextGroup.Text = mvarNamedSetGroup.Name
            Me.AllowDrop = True

            'Set iColorSchema Items
            Me.ColorSchema = myColorSchema

            mvarISuperToolTip = MyISuperToolTip
            Me.TextBoxMemberName.Focus()

            Me.MdxEditor.Editor.TextArea.AllowDrop = True
            AddHandler Me.MdxEditor.Editor.TextArea.DragOver, AddressOf OnMdxEditorDragOver
            AddHandler Me.MdxEditor.Editor.TextArea.DragDrop, AddressOf OnMdxEditorDragDrop
            Me.TabMain.SelectedIndex = 0
        End Sub

        ''' <summary>
        ''' Creates a set inside a given group. mvarNamedSet is left unset, and TextBoxMemberName is
        ''' not cleared here, unlike in the cube constructor.
        ''' </summary>
        Public Sub New(ByVal MyCaller As Object, _
                       ByVal MyNamedSetGroup As Cydalio.Connectors.Olap.NamedSetGroup, _
                       ByVal MyImageList16 As System.Windows.Forms.ImageList, _
                       ByVal myColorSchema As Cydalio.Common.Constants.ColorSchemaEnum, _
                       ByRef MyISuperToolTip As Cydalio.Common.ISuperToolTip)

            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            AddHandler Me.KeyDown, AddressOf DialogPopupCreateFile_KeyDown
            mvarHiearchies = Nothing

            mvarCaller = MyCaller
            mvarNamedSetGroup = MyNamedSetGroup
            ' The group's Cube is cast to the Olap Cube type. A value of another type raises an
            ' InvalidCastException before the rest of the form is set up.
            mvarCube = CType(mvarNamedSetGroup.Cube, Cydalio.Connectors.Olap.Cube)
            Me.TextGroup.Text = mvarNamedSetGroup.Name
            ImageList16 = MyImageList16
            mvarDialogOk = False
            Me.AllowDrop = True

            'Set iColorSchema Items
            Me.ColorSchema = myColorSchema

            mvarISuperToolTip = MyISuperToolTip
            Me.TextBoxMemberName.Focus()

            Me.MdxEditor.Editor.TextArea.AllowDrop = True
            AddHandler Me.MdxEditor.Editor.TextArea.DragOver, AddressOf OnMdxEditorDragOver
            AddHandler Me.MdxEditor.Editor.TextArea.DragDrop, AddressOf OnMdxEditorDragDrop
            Me.TabMain.SelectedIndex = 0
        End Sub

        Public ReadOnly Property Cube() As Cydalio.Connectors.Olap.Cube
            Get
                Return Me.mvarCube
            End Get
        End Property

        ''' <summary>
        ''' Normalizes an unset value. If mvarSelectedMdx is Nothing or "", it is stored back as
        ''' String.Empty, so callers never receive Nothing.
        ''' </summary>
        Public ReadOnly Property SelectedMdx() As String
            Get
                If String.IsNullOrEmpty(mvarSelectedMdx) = True Then
                    mvarSelectedMdx = String.Empty
                End If
                Return mvarSelectedMdx
            End Get
        End Property

        ''' <summary>
        ''' Reflects mvarDialogOk, which every constructor sets to False.
        ''' </summary>
        Public ReadOnly Property DialogOk() As Boolean
            Get
                Return Me.mvarDialogOk
            End Get
        End Property

    End Class
End Namespace
