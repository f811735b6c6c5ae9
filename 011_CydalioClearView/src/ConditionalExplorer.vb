''' <summary>
''' Hosts the Highlighting, Databars and IconSets tabs, taking its tab images and color schema from
''' the IPowerPanel given to the constructor. The Highlighting and IconSets pages get their content
''' lazily: the first read of each property builds the control for the caller, docks it to fill the
''' page and keeps it for later reads.
''' </summary>
Public Class ConditionalExplorer
    Inherits C1.Win.C1Command.C1DockingTabPage
    Private mvarExceptionSource As ExceptionSource
    Private mvarIconSetsSource As IconSetsSource
    Private mvarCaller As IPowerPanel
    Sub New(ByRef MyCaller As IPowerPanel)
        MyBase.New()
        InitializeComponent()
        mvarCaller = MyCaller
        ' The caller must already be assigned, as the one line above does, before its ImageList16
        ' can be read.
        TabConditional.ImageList = mvarCaller.ImageList16
        TabConditional.SelectedPageIndex = 0
        PageHighlighting.Title = "Highlighting"
        PageDatabars.Title = "Databars"
        PageIconSets.Title = "IconSets"
    End Sub
    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Return mvarCaller
        End Get
    End Property
    Public ReadOnly Property ExceptionSource() As ExceptionSource
        Get
            ' Creating and adding only when Nothing keeps a single instance on the page.
            If mvarExceptionSource Is Nothing Then
                mvarExceptionSource = New ExceptionSource(Me.Caller)
                mvarExceptionSource.Dock = DockStyle.Fill
                Me.PageHighlighting.Controls.Add(mvarExceptionSource)
            End If
            Return mvarExceptionSource
        End Get
    End Property
    Public ReadOnly Property IconSetsSource() As IconSetsSource
        Get
            If mvarIconSetsSource Is Nothing Then
                mvarIconSetsSource = New IconSetsSource(Me.Caller)
                mvarIconSetsSource.Dock = DockStyle.Fill
                Me.PageIconSets.Controls.Add(mvarIconSetsSource)
            End If
            Return mvarIconSetsSource
        End Get
    End Property
    Friend Sub AdjustColorSchema()
        ' The schema is copied only when this runs, so later changes on the caller need another
        ' call.
        Me.TabConditional.ColorSchema = Me.Caller.ColorSchema
    End Sub
    Friend Sub ClearAll()
        ' Going through the property means a reset before any earlier read still creates and adds
        ' the control first.
        Me.ExceptionSource.Reset()
    End Sub
End Class
