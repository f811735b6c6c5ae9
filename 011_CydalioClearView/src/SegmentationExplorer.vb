' Hosts a segmentation view as a docking tab page whose inner tab control has five pages:
' simulation, default, contribution, members and selected. The constructor takes titles, icons and
' colors from the caller, and it creates only the simulation panel. The three segmentation tables
' and the selected-segment grid are created the first time their properties are read, and each is
' placed on its page then. The ColorSchema setter restyles the tabs and whichever child controls
' exist at that moment. Segmentation lists and tree nodes are kept in read-only list properties
' shared with the rest of the assembly.
Imports System.Reflection, C1.Win.C1Command

Public Class SegmentationExplorer
    Inherits C1DockingTabPage
    Implements Cydalio.Common.IColorSchema

    ''' <summary>
    ''' Declared WithEvents so Handles clauses can bind to these child controls' events; each field
    ''' stays Nothing until the constructor or its property creates it.
    ''' </summary>
    Private WithEvents mvarSimulationSource As SegSimulationSource
    Private WithEvents mvarSegmentationTableDefault As SegmentationTableSource
    Private WithEvents mvarSegmentationTableExpected As SegmentationTableSource
    Private WithEvents mvarSegmentationTableFound As SegmentationTableSource
    Private WithEvents mvarSegmentationSegmentSource As SegmentationSegmentSource
    ''' <summary>
    ''' Set once in the constructor; both the Caller property and the ColorSchema getter read
    ''' through it.
    ''' </summary>
    Private mvarCaller As IPowerPanel

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1804:RemoveUnusedLocals")> _
    Public Sub New(ByRef MyCaller As IPowerPanel)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        mvarCaller = MyCaller
        ' CType requires the caller to also implement IImageList; a caller that does not makes
        ' this throw InvalidCastException. The page icons set below index into this list.
        Me.TabMain.ImageList = CType(mvarCaller, Cydalio.Common.IImageList).ImageList32
        Me.TabMain.SelectedPageIndex = 0

        Me.PageSimulation.Title = "Simulation"
        Me.PageDefault.Title = "Default"
        ' Titles do not follow the field names: the Found page reads Contribution and the Expected
        ' page reads Members.
        Me.PageFound.Title = "Contribution"
        Me.PageExpected.Title = "Members"
        Me.PageSelected.Title = "Selected"
        Me.PageSimulation.ImageIndex = 7
        Me.PageDefault.ImageIndex = 8
        Me.PageExpected.ImageIndex = 9
        Me.PageFound.ImageIndex = 10
        Me.PageSelected.ImageIndex = 11
        ' Initial colors come from the caller; later changes go through the ColorSchema setter.
        Me.TabMain.ColorSchema = mvarCaller.ColorSchema

        ' Only the simulation panel is built eagerly; it is added to its page and DisableAll is
        ' called on it at once.
        Me.mvarSimulationSource = New SegSimulationSource
        Me.mvarSimulationSource.Dock = DockStyle.Fill
        Me.PageSimulation.Controls.Add(Me.mvarSimulationSource)
        Me.mvarSimulationSource.DisableAll()

    End Sub

    Public ReadOnly Property Caller() As IPowerPanel
        Get
            Caller = mvarCaller
        End Get
    End Property

    Public ReadOnly Property SimulationSource() As SegSimulationSource
        Get
            Return mvarSimulationSource
        End Get
    End Property

    Public ReadOnly Property SegmentationTableDefault() As SegmentationTableSource
        Get
            ' On the first read this builds the table, tags it with the Default segmentation type,
            ' docks it to fill and adds it to PageDefault. Later reads return the same instance,
            ' so the page holds one table however often this is read. Assigning to the property
            ' name sets the return value.
            If mvarSegmentationTableDefault Is Nothing Then
                mvarSegmentationTableDefault = New SegmentationTableSource
                mvarSegmentationTableDefault.SegmentationType = Cydalio.Common.Analysis.SegmentationEnum.Default
                mvarSegmentationTableDefault.Dock = DockStyle.Fill
                Me.PageDefault.Controls.Add(mvarSegmentationTableDefault)
            End If
            SegmentationTableDefault = mvarSegmentationTableDefault
        End Get
    End Property

    Public ReadOnly Property SegmentationTableExpected() As SegmentationTableSource
        Get
            ' Same lazy pattern as the Default table, using the Expected type on PageExpected.
            If mvarSegmentationTableExpected Is Nothing Then
                mvarSegmentationTableExpected = New SegmentationTableSource
                mvarSegmentationTableExpected.SegmentationType = Cydalio.Common.Analysis.SegmentationEnum.Expected
                mvarSegmentationTableExpected.Dock = DockStyle.Fill
                Me.PageExpected.Controls.Add(mvarSegmentationTableExpected)
            End If
            SegmentationTableExpected = mvarSegmentationTableExpected
        End Get
    End Property

    Public ReadOnly Property SegmentationTableFound() As SegmentationTableSource
        Get
            ' Same lazy pattern, using the Found type on the page titled Contribution.
            If mvarSegmentationTableFound Is Nothing Then
                mvarSegmentationTableFound = New SegmentationTableSource
                mvarSegmentationTableFound.SegmentationType = Cydalio.Common.Analysis.SegmentationEnum.Found
                mvarSegmentationTableFound.Dock = DockStyle.Fill
                Me.PageFound.Controls.Add(mvarSegmentationTableFound)
            End If
            SegmentationTableFound = mvarSegmentationTableFound
        End Get
    End Property

    Public ReadOnly Property SegmentationSegmentSource() As SegmentationSegmentSource
        Get
            ' Same lazy pattern without a segmentation type; merely reading this property adds the
            ' grid to PageSelected.
            If mvarSegmentationSegmentSource Is Nothing Then
                mvarSegmentationSegmentSource = New SegmentationSegmentSource
                mvarSegmentationSegmentSource.Dock = DockStyle.Fill
                Me.PageSelected.Controls.Add(mvarSegmentationSegmentSource)
            End If
            SegmentationSegmentSource = mvarSegmentationSegmentSource
        End Get
    End Property

    ''' <summary>
    ''' Lets callers test whether the selected-segment grid exists without reading
    ''' SegmentationSegmentSource, which would create it.
    ''' </summary>
    Public ReadOnly Property IsSegmentationSegmentSource() As Boolean
        Get
            If mvarSegmentationSegmentSource Is Nothing Then Return False
            Return True
        End Get
    End Property


    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Common.IColorSchema.ColorSchema
        Get
            ' Reads the caller's schema rather than a stored value, so after a set this returns
            ' whatever the caller holds.
            Return Me.Caller.ColorSchema
        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
            TabMain.ColorSchema = MyValue
            If Not Me.mvarSimulationSource Is Nothing Then
                ' Maps the shared schema onto the input panel's visual style, and the mapping is
                ' not one to one: Dark gives Office2007Silver, Office2007 gives Office2007Black
                ' and Paper gives System. A value with no Case leaves the style unchanged.
                Select Case MyValue
                    Case Cydalio.Common.Constants.ColorSchemaEnum.Dark
                        Me.mvarSimulationSource.C1InputPanel1.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Silver
                    Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Blue
                        Me.mvarSimulationSource.C1InputPanel1.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Blue
                    Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Black
                        Me.mvarSimulationSource.C1InputPanel1.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Black
                    Case Cydalio.Common.Constants.ColorSchemaEnum.Office2010Silver
                        Me.mvarSimulationSource.C1InputPanel1.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2010Silver
                    Case Cydalio.Common.Constants.ColorSchemaEnum.Office2007
                        Me.mvarSimulationSource.C1InputPanel1.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Black
                    Case Cydalio.Common.Constants.ColorSchemaEnum.Paper
                        Me.mvarSimulationSource.C1InputPanel1.VisualStyle = C1.Win.C1InputPanel.VisualStyle.System
                    Case Cydalio.Common.Constants.ColorSchemaEnum.Light, Cydalio.Common.Constants.ColorSchemaEnum.System
                        Me.mvarSimulationSource.C1InputPanel1.VisualStyle = C1.Win.C1InputPanel.VisualStyle.Office2007Blue
                End Select
            End If
            ' Each existing grid gets the empty-area color for the schema. A grid that is still
            ' Nothing is skipped, so when it is created later it keeps its default color until the
            ' setter runs again.
            If Not mvarSegmentationTableDefault Is Nothing Then
                mvarSegmentationTableDefault.Styles.EmptyArea.BackColor = Cydalio.Common.Constants.SkinColorConstants.TableEmptyAreaBackColor(MyValue)
            End If
            If Not mvarSegmentationTableExpected Is Nothing Then
                mvarSegmentationTableExpected.Styles.EmptyArea.BackColor = Cydalio.Common.Constants.SkinColorConstants.TableEmptyAreaBackColor(MyValue)
            End If
            If Not mvarSegmentationTableFound Is Nothing Then
                mvarSegmentationTableFound.Styles.EmptyArea.BackColor = Cydalio.Common.Constants.SkinColorConstants.TableEmptyAreaBackColor(MyValue)
            End If
            If Not mvarSegmentationSegmentSource Is Nothing Then
                mvarSegmentationSegmentSource.Styles.EmptyArea.BackColor = Cydalio.Common.Constants.SkinColorConstants.TableEmptyAreaBackColor(MyValue)
            End If
        End Set
    End Property

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1804:RemoveUnusedLocals")> _
    Friend Sub SetLocalization()
        ' Any exception is discarded, so a failure stops the remaining steps but leaves the
        ' captions already set.
        Try
            Me.CaptionText = My.Resources.PowerPanels.ELEMENT_SEGMENTATION
            Me.Text = My.Resources.PowerPanels.ELEMENT_SEGMENTATION
            If Not Me.mvarSimulationSource Is Nothing Then
                Me.mvarSimulationSource.SetLocalization()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The segmentations the explorer lists as active, used as filters and highlighted.
    ''' </summary>
    Friend ReadOnly Property ActiveSegmentations As New List(Of Cydalio.Olap.Data.Segmentation)
    ''' <summary>
    ''' ReadOnly only fixes the list reference, so callers add and remove items in place. Each list
    ''' starts empty, and nothing here keeps the three lists in step.
    ''' </summary>
    Friend ReadOnly Property FilterSegmentations As New List(Of Cydalio.Olap.Data.Segmentation)
    Friend ReadOnly Property HighlightSegmentations As New List(Of Cydalio.Olap.Data.Segmentation)

    ''' <summary>
    ''' The tree nodes that show the segmentations.
    ''' </summary>
    Friend ReadOnly Property SegmentationNodes As New List(Of TreeNode)
End Class
