Imports Cydalio.Solutions
Imports PowerPanels.Repositories

Partial Public Class DialogLinkedParameters
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Public Sub New(ByRef MyCaller As IPowerPanel)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitializeDialog()

        ' Add any initialization after the InitializeComponent() call.
        mvarCaller = MyCaller
        ' MyCaller must not be Nothing, because its images and icon are read from here on.
        tvParameters.ImageList = mvarCaller.ImageList16
        tvParameters.Parent = SPAvailable
        lvDependents.SmallImageList = mvarCaller.ImageList16
        lvDependents.Parent = SPDependent
        mvarReferenceParameter = Nothing
        lvDependents.View = View.Details
        Me.Icon = CType(mvarCaller, Form).Icon
        ' The form receives key events before the focused control does.
        Me.KeyPreview = True
        Try
            ' Fills the first column to 95% of the list width, e.g. a 400-pixel list gives a
            ' 380-pixel column. Any failure here is ignored so the dialog still opens.
            lvDependents.Columns(0).Width = CInt(lvDependents.Width * 0.95)
        Catch ex As Exception
        End Try

    End Sub

    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Return mvarCaller
        End Get
    End Property


    Public ReadOnly Property LinkedParameters() As LinkedParameters
        Get
            ' Created on first read, so this never returns Nothing, and every later read returns
            ' the same instance.
            If mvarLinkedParameters Is Nothing Then mvarLinkedParameters = New LinkedParameters
            Return mvarLinkedParameters
        End Get
    End Property
    ''' <summary>
    ''' Stays False unless something in the class sets it.
    ''' </summary>
    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    ''' <summary>
    ''' Nothing until a reference parameter is assigned.
    ''' </summary>
    Public ReadOnly Property ReferenceParameter() As PivotParameter
        Get
            Return mvarReferenceParameter
        End Get
    End Property

End Class
