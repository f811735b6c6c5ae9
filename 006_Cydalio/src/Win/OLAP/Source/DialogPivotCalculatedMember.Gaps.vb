Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Constants

Namespace Win.OLAP.Source
    ''' <summary>
    ''' The two constructors the callers use (CubeObjectsSource's create menu, 008's pivot table),
    ''' written over the controls this dialog's InitializeComponent creates: TextBoxParentMember
    ''' (the parent's name, its object in Tag, as ButtonChange_Click and the OK handler keep it),
    ''' TextBoxMemberName, the MdxEditor (the formula), cboFormatString, NUDSolveOrder, ChkVisible,
    ''' and ButtonOK/ButtonCancel/ButtonChange wired to the handlers of the pieces.
    ''' </summary>
    Partial Public Class DialogPivotCalculatedMember

        Public Sub New(ByVal MyCaller As Object, ByVal MyHierarchy As Hierarchy, ByVal MyImageList16 As ImageList, ByVal myColorSchema As ColorSchemaEnum, ByVal MyCallerToolTip As Cydalio.Common.ISuperToolTip)
            InitializeComponent()
            AddHandler ButtonOK.Click, AddressOf OnButtonOkClick
            AddHandler ButtonCancel.Click, AddressOf OnButtonCancelClick
            AddHandler ButtonChange.Click, AddressOf ButtonChange_Click
            mvarCaller = MyCaller
            mvarHierarchy = MyHierarchy
            ImageList16 = MyImageList16
            mvarISuperToolTip = MyCallerToolTip
            mvarDialogOk = False
            Me.KeyPreview = True
            Me.ColorSchema = myColorSchema
            ' On the measures hierarchy the parent is its first level and cannot be changed.
            If MyHierarchy.IsMeasureHierarchy AndAlso MyHierarchy.Levels.Count > 0 Then
                TextBoxParentMember.Text = "Measures"
                TextBoxParentMember.Tag = MyHierarchy.Levels(0)
                ButtonChange.Enabled = False
            End If
        End Sub

        ''' <summary>Opens the dialog on an existing member: its hierarchy, and its values in the controls.</summary>
        Public Sub New(ByVal MyCaller As Object, ByVal MyCalculatedMember As CalculatedMember, ByVal MyImageList16 As ImageList, ByVal myColorSchema As ColorSchemaEnum, ByVal MyCallerToolTip As Cydalio.Common.ISuperToolTip)
            Me.New(MyCaller, MyCalculatedMember.Hierarchy, MyImageList16, myColorSchema, MyCallerToolTip)
            LoadCalculatedMember(MyCalculatedMember)
        End Sub

        ''' <summary>Takes the member to edit and shows its values in the controls (CubeObjectsSource's edit menu).</summary>
        Public Sub LoadCalculatedMember(ByVal MyCalculatedMember As CalculatedMember)
            mvarCalculatedMember = MyCalculatedMember
            TextBoxMemberName.Text = MyCalculatedMember.Name
            If Not String.IsNullOrEmpty(MyCalculatedMember.ParentUniqueName) Then TextBoxParentMember.Text = MyCalculatedMember.ParentUniqueName
            MdxEditor.MdxCommand = MyCalculatedMember.Expression
            cboFormatString.Text = MyCalculatedMember.FormatString
            If IsNumeric(MyCalculatedMember.SolveOrder) Then NUDSolveOrder.Value = CInt(MyCalculatedMember.SolveOrder)
            ChkVisible.Checked = MyCalculatedMember.Visible
        End Sub

    End Class
End Namespace
