' Left out of the build: written against another design of the class (names that exist nowhere); see README.
Imports C1.Win.C1Ribbon
Imports Cydalio.Common.Constants
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.Win.Controls

Namespace Win.OLAP.Source
Partial Public Class FormCalculatedSet

' Moved out of FormCalculatedSet.2.vb: the constructor from a calculated set, written for another designer (FixFormBounds, InitializeCubeObjects, MdxEditorDimensions/Measures/NamedSets, TextBoxName, TabControl, ButtonGetGeneratedMdx, ApplyColorSchema); the Gaps constructor takes its place

    Sub New( _
        ByVal MyCaller As Object, _
        ByVal MyCalculatedSet As Cydalio.Connectors.Olap.CalculatedSet, _
        ByVal MyImageList16 As ImageList, _
        ByVal myColorSchema As ColorSchemaEnum, _
        ByRef MyISuperToolTip As Cydalio.Common.ISuperToolTip)

        ' This call is required by the designer.
        InitializeComponent()

        ' This handler also sees keys typed into child controls because KeyPreview is set to True
        ' below.
        AddHandler Me.KeyDown, AddressOf Me.DialogPopupCreateFile_KeyDown
        FixFormBounds(Me)
        Me.InitializeCubeObjects()

        Try
            ' All three assignments share one Try, so an exception skips the editors after it and
            ' the dialog still opens.
            Me.MdxEditorDimensions.XmlConfiguration = My.Resources.EditorProperties
            Me.MdxEditorMeasures.XmlConfiguration = My.Resources.EditorPropertiesMeasures
            Me.MdxEditorNamedSets.XmlConfiguration = My.Resources.EditorPropertiesNamedSets
        Catch ex As Exception
        End Try

        mvarCaller = MyCaller
        Me.mvarCalculatedSet = MyCalculatedSet
        ' MyCalculatedSet must not be Nothing, and its root hierarchy must be a Hierarchy, or the
        ' cast throws before the dialog is filled.
        Me.mvarHierarchy = CType(MyCalculatedSet.GetRootHierarchy, Cydalio.Connectors.Olap.Hierarchy)

        Me.ImageList16 = MyImageList16
        Me.mvarDialogOk = False

        Me.TextBoxName.Text = mvarCalculatedSet.Name
        Me.TextBoxHierarchy.Text = mvarHierarchy.Name

        ' set dialog interaction properties
        Me.KeyPreview = True
        ApplyColorSchema(Me, myColorSchema)

        mvarISuperToolTip = MyISuperToolTip

        Me.chkVisible.Checked = MyCalculatedSet.Visible
        Me.TextBoxName.Focus()

        ' Only the editor's current active text area gets drop support, and its handlers are
        ' attached once here.
        Me.MdxEditor.ActiveTextAreaControl.TextArea.AllowDrop = True
        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.DragOver, AddressOf Me.OnMdxEditorDragOver
        AddHandler Me.MdxEditor.ActiveTextAreaControl.TextArea.DragDrop, AddressOf Me.OnMdxEditorDragDrop

        Me.TabControl.SelectedIndex = 0
        Me.TabCubeObjects.SelectedIndex = 0

        ' A read-only hierarchy still shows its values, but confirming and generating MDX are
        ' blocked.
        ButtonOk.Enabled = Not mvarHierarchy.IsReadOnly
        ButtonGetGeneratedMdx.Enabled = Not mvarHierarchy.IsReadOnly

        ' With no caller, the server save menu keeps its designer state.
        If mvarCaller Is Nothing = True Then Exit Sub

        Select Case True
            Case mvarCaller.GetType Is GetType(CubeObjectsSource)
                MenuFileSaveServer.Enabled = False
            ' The base-type check matches only a class that derives directly from
            ' CubeObjectsSource, so a deeper subclass leaves server saving enabled.
            Case mvarCaller.GetType.BaseType Is GetType(CubeObjectsSource)
                MenuFileSaveServer.Enabled = False
        End Select
    End Sub
End Class
End Namespace
