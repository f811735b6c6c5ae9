Imports Cydalio.Common
Imports Cydalio.Connectors

Namespace Win.OLAP.Source
Partial Public Class FormNamedSet
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema, ISuperToolTip

#Region "Grid Sources"
    ''' <summary>
    ''' Get a measure Source
    ''' </summary>
    ''' <value>A <see cref="CubeObjectsSource" /> listing the cube's measures</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property MeasureSource() As CubeObjectsSource
        Get
            ' Built once on first access. Later reads return the same instance, so changes to
            ' ColorSchema, Cube or ImageList16 made afterwards are not applied here.
            If mvarMeasureSource Is Nothing Then
                mvarMeasureSource = New CubeObjectsSource
                mvarMeasureSource.Dock = DockStyle.Fill
                mvarMeasureSource.DisplayMode = DimensionDisplayMode.Measures
                mvarMeasureSource.ImageList = ImageList16
                mvarMeasureSource.DimensionArea = DimensionAreaEnum.OlapEditor
                mvarMeasureSource.ColorSchema = ColorSchema
                mvarMeasureSource.Cube = Cube
                mvarMeasureSource.SuperTooltip = C1SuperTooltip1
                mvarMeasureSource.LoadObjects()
            End If
            Return mvarMeasureSource
        End Get
    End Property
    Public ReadOnly Property NamedSetSource() As CubeObjectsSource
        Get
            If mvarNamedSetSource Is Nothing Then
                mvarNamedSetSource = New CubeObjectsSource
                mvarNamedSetSource.Dock = DockStyle.Fill
                mvarNamedSetSource.DisplayMode = DimensionDisplayMode.NamedSets
                mvarNamedSetSource.ImageList = ImageList16
                mvarNamedSetSource.DimensionArea = DimensionAreaEnum.OlapEditor
                mvarNamedSetSource.ColorSchema = ColorSchema
                mvarNamedSetSource.Cube = Cube
                mvarNamedSetSource.SuperTooltip = C1SuperTooltip1
                mvarNamedSetSource.LoadObjects()
            End If
            Return mvarNamedSetSource
        End Get
    End Property

    Public ReadOnly Property PivotFunctionSource() As PivotFunctionSource
        Get
            If mvarPivotFunctionSource Is Nothing Then
                mvarPivotFunctionSource = New PivotFunctionSource(ImageList16, Cube)
                mvarPivotFunctionSource.ColorSchema = ColorSchema
                mvarPivotFunctionSource.LoadObjects()
            End If
            Return mvarPivotFunctionSource
        End Get
    End Property
#End Region
    Public ReadOnly Property NamedSet() As Cydalio.Connectors.Olap.NamedSet
        Get
            Return mvarNamedSet
        End Get
    End Property
    Public ReadOnly Property NamedSetGroup() As Cydalio.Connectors.Olap.NamedSetGroup
        Get
            Return mvarNamedSetGroup
        End Get
    End Property
    ''' <summary>
    ''' Reads the editor's document text. Setting Nothing or an empty string is ignored, so this
    ''' cannot clear the editor.
    ''' </summary>
    Public Property SetExpression() As String
        Get
            Return MdxEditor.Document.TextContent
        End Get
        Set(ByVal value As String)
            If Not String.IsNullOrEmpty(value) Then
                MdxEditor.Text = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Hierachies to be used in the set
    ''' </summary>
    ''' <value>The hierarchies; their names are shown seperated by "|"</value>
    ''' <returns>The hierarchies</returns>
    ''' <remarks></remarks>
    Public Property Hierarchies() As Cydalio.Connectors.Olap.Hierarchies
        Get
            ' Never returns Nothing. An empty collection is created on first read and kept.
            If mvarHiearchies Is Nothing Then
                mvarHiearchies = New Cydalio.Connectors.Olap.Hierarchies
            End If
            Return mvarHiearchies
        End Get
        Set(ByVal value As Cydalio.Connectors.Olap.Hierarchies)
            mvarHiearchies = value

            ' Nothing or an empty collection is still stored, but InputHierarchies keeps its
            ' previous text and Tag.
            If mvarHiearchies IsNot Nothing AndAlso mvarHiearchies.Count > 0 Then
                InputHierarchies.Text = ""
                For Each hierarchy As Cydalio.Connectors.Olap.Hierarchy In mvarHiearchies
                    ' The separator goes only between names. For example, hierarchies "A" and "B"
                    ' give "A|B".
                    If Not String.IsNullOrEmpty(InputHierarchies.Text) Then
                        InputHierarchies.Text &= "|" 'add OR
                    End If
                    InputHierarchies.Text &= hierarchy.Name
                Next
                ' The Tag keeps the collection itself alongside the joined names shown as text.
                InputHierarchies.Tag = mvarHiearchies
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gets <see cref="ISuperToolTip" /> of this control
    ''' </summary>
    ''' <value>A <see cref="ISuperToolTip" /> of this control
    ''' </value>
    ''' <returns>A <see cref="ISuperToolTip" /></returns>
    Public ReadOnly Property ISuperToolTip() As ISuperToolTip
        Get
            Return mvarISuperToolTip
        End Get
    End Property
#Region "Named Set's Editor Drag and Drop"
    Private Sub OnMdxEditorDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' An empty value means no drag format was recorded for this drop, so the drop is ignored.
        If String.IsNullOrEmpty(mvarDragItem) Then
            Return
        End If

        ' mvarDragItem is the data format name used to read the dropped object.
        Dim dragItem As Object = e.Data.GetData(mvarDragItem)
        Dim itemText As String = ""

        ' The test uses the exact runtime type, so a subclass of any listed type matches no case
        ' and inserts nothing.
        Select Case True
            Case dragItem.GetType Is GetType(Cydalio.Connectors.Olap.Cube)
                itemText = CType(dragItem, Cydalio.Connectors.Olap.Cube).Name
            Case dragItem.GetType Is GetType(Cydalio.Connectors.Olap.Dimension)
                itemText = CType(dragItem, Cydalio.Connectors.Olap.Dimension).Name
            Case dragItem.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                itemText = CType(dragItem, Cydalio.Connectors.Olap.Hierarchy).Name
            Case dragItem.GetType Is GetType(Cydalio.Connectors.Olap.Level)
                itemText = CType(dragItem, Cydalio.Connectors.Olap.Level).Name
            Case dragItem.GetType Is GetType(Cydalio.Connectors.Olap.Member)
                itemText = CType(dragItem, Cydalio.Connectors.Olap.Member).Name
            Case dragItem.GetType Is GetType(Cydalio.Connectors.Olap.Measure)
                itemText = CType(dragItem, Cydalio.Connectors.Olap.Measure).Name
            Case dragItem.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember)
                itemText = CType(dragItem, Cydalio.Connectors.Olap.CalculatedMember).Name
            Case dragItem.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSet)
                itemText = CType(dragItem, Cydalio.Connectors.Olap.CalculatedSet).Name
            Case dragItem.GetType Is GetType(Cydalio.Connectors.Olap.NamedSet)
                itemText = CType(dragItem, Cydalio.Connectors.Olap.NamedSet).Name
            Case dragItem.GetType Is GetType(Cydalio.Connectors.Olap.PivotQueryFunction)
                ' Query functions insert their ToString text rather than a Name.
                itemText = CType(dragItem, Cydalio.Connectors.Olap.PivotQueryFunction).ToString
            Case Else
                Return
        End Select

        ' Text is inserted at the editor's current caret position. An empty name inserts nothing,
        ' but the drag format is still cleared.
        If Not String.IsNullOrEmpty(itemText) Then
            MdxEditor.ActiveTextAreaControl.TextArea.InsertString(itemText)
        End If
        mvarDragItem = String.Empty
    End Sub
#End Region
End Class
End Namespace
