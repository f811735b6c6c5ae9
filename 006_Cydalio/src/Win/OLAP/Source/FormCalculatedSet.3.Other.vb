' Left out of the build: written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Constants
Imports System.Windows.Forms
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Common

Namespace Win.OLAP.Source
Partial Public Class FormCalculatedSet

' Moved out of FormCalculatedSet.3.vb: the constructor from a hierarchy, written for another designer (cmdOk, lblHierarchy, txtDescription, mdxEditorCalculatedSet, tabSources, txtCalculatedSetName, InitializeSources, InitializeRibbon), the cube object panes that nothing reads (CubeObjectsSource.Init/Populate) and the editor drop handler only that constructor attaches (Cube.MDX...); the Gaps constructor takes its place

    Public Sub New(ByVal MyCaller As Object, ByVal MyHierarchy As Hierarchy, ByVal MyImageList16 As ImageList, ByVal myColorSchema As ColorSchemaEnum, ByRef MyISuperToolTip As ISuperToolTip)


        ' This call is required by the designer.
        InitializeComponent()

        ' The form sees key presses before its controls because KeyPreview is set to True further
        ' down.
        AddHandler Me.KeyDown, AddressOf DialogPopupCreateFile_KeyDown

        InitializeSources()
        InitializeRibbon()

        ' Add any initialization after the InitializeComponent() call.

        Try
            ' A failure while assigning any of these images is swallowed, so the constructor goes
            ' on; a failure on the first assignment also skips the other two.
            Me.cmdOk.Image = My.Resources.Ok
            Me.cmdCancel.Image = My.Resources.Cancel
            Me.cmdClear.Image = My.Resources.Clear
        Catch ex As Exception
        End Try

        mvarCaller = MyCaller

        ' MyHierarchy must not be Nothing, since its Caption is read below and each cube source
        ' property reads its Cube on first access.
        mvarHierarchy = MyHierarchy

        ImageList16 = MyImageList16

        mvarDialogOk = False

        Me.lblHierarchy.Text = mvarHierarchy.Caption

        Me.KeyPreview = True

        ApplyColorSchema(myColorSchema)
        mvarISuperToolTip = MyISuperToolTip

        Me.txtDescription.Clear()

        ' AllowDrop lets the text area receive drags, and OnMdxEditorDragDrop inserts the dropped
        ' object's MDX into this editor.
        Me.mdxEditorCalculatedSet.ActiveTextAreaControl.TextArea.AllowDrop = True
        AddHandler Me.mdxEditorCalculatedSet.ActiveTextAreaControl.TextArea.DragOver, AddressOf OnMdxEditorDragOver
        AddHandler Me.mdxEditorCalculatedSet.ActiveTextAreaControl.TextArea.DragDrop, AddressOf OnMdxEditorDragDrop

        Me.tabSources.SelectedIndex = 0
        Me.tabEditor.SelectedIndex = 0

        ' A measures hierarchy gets neither the MDX editor button nor an editable name.
        Me.cmdMdxEditor.Enabled = Not mvarHierarchy.IsMeasures

        Me.txtCalculatedSetName.Enabled = Not mvarHierarchy.IsMeasures

        ' The type tests match only the caller's exact type or a class whose immediate base is
        ' CubeObjectsSource; a class two levels down is not matched. Reading PivotFunctionSource
        ' here creates it if it does not exist yet.
        If Not mvarCaller Is Nothing Then
            Select Case True
                Case mvarCaller.GetType Is GetType(CubeObjectsSource)
                    Me.PivotFunctionSource.Enabled = False
                Case mvarCaller.GetType.BaseType Is GetType(CubeObjectsSource)
                    Me.PivotFunctionSource.Enabled = False
            End Select
        End If
    End Sub
    ''' <summary>
    ''' The source is built once on first read and then reused. It is docked, given the image list,
    ''' run through Init for the OLAP editor area, and given the color schema, tooltip and the
    ''' hierarchy's cube. Populate runs last, after the cube is set.
    ''' </summary>
    ReadOnly Property DimensionSource As CubeObjectsSource
        Get
            If Me.olapDimension Is Nothing Then
                Me.olapDimension = New CubeObjectsSource
                Me.olapDimension.Dock = DockStyle.Fill
                Me.olapDimension.DimensionDisplayMode = DimensionDisplayMode.Dimensions
                Me.olapDimension.ImageList1 = ImageList16
                Me.olapDimension.Init(DimensionAreaEnum.OlapEditor)
                Me.olapDimension.ColorSchema = Me.ColorSchema
                Me.olapDimension.MySuperToolTip = Me.ISuperToolTip
                Me.olapDimension.Cube = mvarHierarchy.Cube
                Me.olapDimension.Populate()
            End If
            Return olapDimension
        End Get
    End Property

    ''' <summary>
    ''' This is the same lazy build as DimensionSource, with the display mode set to measures.
    ''' </summary>
    ReadOnly Property MeasureSource As CubeObjectsSource
        Get
            If Me.olapMeasure Is Nothing Then
                Me.olapMeasure = New CubeObjectsSource
                Me.olapMeasure.Dock = DockStyle.Fill
                Me.olapMeasure.DimensionDisplayMode = DimensionDisplayMode.Measures
                Me.olapMeasure.ImageList1 = ImageList16
                Me.olapMeasure.Init(DimensionAreaEnum.OlapEditor)
                Me.olapMeasure.ColorSchema = Me.ColorSchema
                Me.olapMeasure.MySuperToolTip = Me.ISuperToolTip
                Me.olapMeasure.Cube = mvarHierarchy.Cube
                Me.olapMeasure.Populate()
            End If
            Return olapMeasure
        End Get
    End Property

    ''' <summary>
    ''' This is the same lazy build as DimensionSource, with the display mode set to named sets.
    ''' </summary>
    ReadOnly Property NamedSetSource As CubeObjectsSource
        Get
            If Me.olapNamedSet Is Nothing Then
                Me.olapNamedSet = New CubeObjectsSource
                Me.olapNamedSet.Dock = DockStyle.Fill
                Me.olapNamedSet.DimensionDisplayMode = DimensionDisplayMode.NamedSets
                Me.olapNamedSet.ImageList1 = ImageList16
                Me.olapNamedSet.Init(DimensionAreaEnum.OlapEditor)
                Me.olapNamedSet.ColorSchema = Me.ColorSchema
                Me.olapNamedSet.MySuperToolTip = Me.ISuperToolTip
                Me.olapNamedSet.Cube = mvarHierarchy.Cube
                Me.olapNamedSet.Populate()
            End If
            Return olapNamedSet
        End Get
    End Property

    ''' <summary>
    ''' The source is created on first read with the current ImageList16 and ISuperToolTip, so both
    ''' should be set before that read; the constructor assigns ImageList16 before its caller test
    ''' reads this property.
    ''' </summary>
    ReadOnly Property PivotFunctionSource As PivotFunctionSource
        Get
            If mvarPivotFunctionSource Is Nothing Then
                mvarPivotFunctionSource = New PivotFunctionSource(Me.ImageList16, Me.ISuperToolTip)
                mvarPivotFunctionSource.ColorSchema = Me.ColorSchema
                mvarPivotFunctionSource.ResetTreeView()
            End If
            Return mvarPivotFunctionSource
        End Get
    End Property
    Private Sub OnMdxEditorDragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
        ' mvarDragItem names the data format to read from the drop; while it is Nothing or empty,
        ' every drop is ignored.
        If String.IsNullOrEmpty(mvarDragItem) Then
            Return
        End If

        Dim oCell As Object = e.Data.GetData(mvarDragItem)
        Dim sMdx As String = ""

        ' Each case compares the exact runtime type, so a subclass of any listed type falls to
        ' Case Else.
        Select Case True
            Case oCell.GetType Is GetType(Cube)
                sMdx = DirectCast(oCell, Cube).MDX
            Case oCell.GetType Is GetType(Dimension)
                sMdx = DirectCast(oCell, Dimension).MDX
            Case oCell.GetType Is GetType(Hierarchy)
                sMdx = DirectCast(oCell, Hierarchy).MDX
            Case oCell.GetType Is GetType(Level)
                sMdx = DirectCast(oCell, Level).MDX
            Case oCell.GetType Is GetType(Member)
                sMdx = DirectCast(oCell, Member).MDX
            Case oCell.GetType Is GetType(Measure)
                sMdx = DirectCast(oCell, Measure).MDX
            Case oCell.GetType Is GetType(CalculatedMember)
                sMdx = DirectCast(oCell, CalculatedMember).MDX
            Case oCell.GetType Is GetType(CalculatedSet)
                sMdx = DirectCast(oCell, CalculatedSet).MDX
            Case oCell.GetType Is GetType(NamedSet)
                sMdx = DirectCast(oCell, NamedSet).MDX
            Case oCell.GetType Is GetType(PivotQueryFunction)
                sMdx = DirectCast(oCell, PivotQueryFunction).MDX
            Case Else
                ' An unrecognised object leaves here without clearing mvarDragItem.
                Return
        End Select

        ' An empty MDX string inserts nothing, but the drag item is still cleared.
        If Not String.IsNullOrEmpty(sMdx) Then
            Me.mdxEditorCalculatedSet.ActiveTextAreaControl.TextArea.InsertString(sMdx)
        End If

        ' Clearing the drag item makes any later drop be ignored until mvarDragItem is set again.
        mvarDragItem = String.Empty
    End Sub
End Class
End Namespace
