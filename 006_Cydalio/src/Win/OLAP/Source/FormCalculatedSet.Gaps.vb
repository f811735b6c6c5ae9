Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Constants

Namespace Win.OLAP.Source
    ''' <summary>
    ''' The two constructors the callers use (CubeObjectsSource's create and edit menus,
    ''' DialogDesignHierarchy, 008's pivot table), written over the controls this form's
    ''' InitializeComponent creates: TextBoxHierarchy (the hierarchy of the set), TextBoxMemberName
    ''' (its name), the MdxEditor (its formula) and chkVisible.
    ''' </summary>
    Partial Public Class FormCalculatedSet

        Public Sub New(ByVal MyCaller As Object, ByVal MyHierarchy As Hierarchy, ByVal MyImageList16 As ImageList, ByVal myColorSchema As ColorSchemaEnum, ByRef MyISuperToolTip As Cydalio.Common.ISuperToolTip)
            InitializeComponent()
            AddHandler Me.KeyDown, AddressOf Me.DialogPopupCreateFile_KeyDown
            mvarCaller = MyCaller
            mvarHierarchy = MyHierarchy
            ImageList16 = MyImageList16
            mvarISuperToolTip = MyISuperToolTip
            mvarDialogOk = False
            TextBoxHierarchy.Text = MyHierarchy.Name
            Me.KeyPreview = True
            Me.ColorSchema = myColorSchema
        End Sub

        ''' <summary>Opens the form on an existing set: its hierarchy, and its values in the controls.</summary>
        Public Sub New(ByVal MyCaller As Object, ByVal MyCalculatedSet As CalculatedSet, ByVal MyImageList16 As ImageList, ByVal myColorSchema As ColorSchemaEnum, ByRef MyISuperToolTip As Cydalio.Common.ISuperToolTip)
            Me.New(MyCaller, MyCalculatedSet.Heirarchy, MyImageList16, myColorSchema, MyISuperToolTip)
            LoadCalculatedSet(MyCalculatedSet)
        End Sub

        ''' <summary>Takes the set to edit and shows its values in the controls (CubeObjectsSource's edit menu).</summary>
        Public Sub LoadCalculatedSet(ByVal MyCalculatedSet As CalculatedSet)
            mvarCalculatedSet = MyCalculatedSet
            TextBoxMemberName.Text = MyCalculatedSet.Name
            MdxEditor.MdxCommand = MyCalculatedSet.Expression
            chkVisible.Checked = MyCalculatedSet.Visible
        End Sub

    End Class
End Namespace
