' Builds the member search dialog from either a hierarchy or a level, storing it as owner and
' taking the hierarchy from it. Both constructors run one order: set the first-pass flag, suspend
' layout, fit and colour the form, reset the filter option, record find mode, run SearchComplex,
' then clear the flag and resume layout.
Imports C1.Win.C1InputPanel
Imports C1.Win.C1FlexGrid

Imports Cydalio.Common


Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
Partial Public Class DialogSearchMembersComplex
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

    Public Sub New(MyHierarchy As Hierarchy, ByVal myColorSchema As Constants.ColorSchemaEnum, Optional ByVal MyFind As Boolean = False)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

        mvarFirstPass = True
        Me.SuspendLayout()
        mvarHierarchy = MyHierarchy
        Me.mvarOwner = MyHierarchy
        AutoFitUserControl()
        ' The form receives key events before the focused control does.
        Me.KeyPreview = True
        ApplyColorSchema(myColorSchema)

        Me.mvarFilterOption = FilterOptionEnum.Undefined
        Me.mvarIsFind = MyFind
        ' mvarFirstPass is still True for this whole call.
        Me.SearchComplex()
        mvarFirstPass = False
        Me.ResumeLayout()

    End Sub
    Public Sub New(MyLevel As Level, ByVal myColorSchema As Constants.ColorSchemaEnum, Optional ByVal MyFind As Boolean = False)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

        Me.mvarFirstPass = True
        Me.SuspendLayout()
        Me.mvarOwner = MyLevel
        Me.mvarLevel = MyLevel
        ' Only this constructor assigns mvarLevel.
        Me.mvarHierarchy = MyLevel.Hierarchy
        AutoFitUserControl()
        Me.KeyPreview = True
        ApplyColorSchema(myColorSchema)

        Me.mvarFilterOption = FilterOptionEnum.Undefined
        Me.mvarIsFind = MyFind
        Me.SearchComplex()
        Me.mvarFirstPass = False
        Me.ResumeLayout()

    End Sub


End Class
End Namespace
