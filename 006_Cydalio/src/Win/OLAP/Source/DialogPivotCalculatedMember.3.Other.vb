' Left out of the build: written against another design of the class (names that exist nowhere); see README.
Imports C1.Win.C1InputPanel
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1Command
Imports Cydalio.Common

Namespace Win.OLAP.Source
Partial Public Class DialogPivotCalculatedMember

' Moved out of DialogPivotCalculatedMember.3.vb: NamedSetSource and PivotFunctionSource, which nothing reads, and the editor drag handlers that only the other designers' constructors attach (CalculatedMemberEditor, FilterList, PivotFunctionSource.Initialize)

    ''' -----------------------------------------------------------------------------
    ''' NamedSetSource
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property NamedSetSource() As CubeObjectsSource
        Get
            ' Built lazily like the other panes: FilterList is given NamedSets and every setting,
            ' Cube included, is applied before Initialize. Later reads return the same instance.
            If Me.mvarNamedSetSource Is Nothing Then
                Me.mvarNamedSetSource = New CubeObjectsSource
                Me.mvarNamedSetSource.Dock = DockStyle.Fill
                Me.mvarNamedSetSource.FilterList(DimensionDisplayMode.NamedSets)
                Me.mvarNamedSetSource.ImageList = Me.ImageList16
                Me.mvarNamedSetSource.DimensionAreaEnum = DimensionAreaEnum.OlapEditor
                Me.mvarNamedSetSource.ColorSchema = Me.ColorSchema
                Me.mvarNamedSetSource.ISuperToolTip = Me.ISuperToolTip
                Me.mvarNamedSetSource.Cube = mvarHierarchy.Cube
                Me.mvarNamedSetSource.Initialize()
            End If
            Return Me.mvarNamedSetSource
        End Get
    End Property

    ''' -----------------------------------------------------------------------------
    ''' PivotFunctionSource
    ''' -----------------------------------------------------------------------------
    Public ReadOnly Property PivotFunctionSource() As PivotFunctionSource
        Get
            If mvarPivotFunctionSource Is Nothing Then
                ' The image list and tooltip go into the constructor, the tooltip is assigned
                ' again, and Initialize runs last; the instance is then reused.
                mvarPivotFunctionSource = New PivotFunctionSource(ImageList16, Me.ISuperToolTip)
                mvarPivotFunctionSource.ColorSchema = Me.ColorSchema
                mvarPivotFunctionSource.ISuperToolTip = Me.ISuperToolTip
                mvarPivotFunctionSource.Initialize()
            End If
            Return mvarPivotFunctionSource
        End Get
    End Property
#Region " MDX Editor Events "

    ''' -----------------------------------------------------------------------------
    ''' OnMdxEditorDragDrop
    ''' -----------------------------------------------------------------------------
    Private Sub OnMdxEditorDragDrop(ByVal MySender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim objObject As Object
        Dim strText As String

        ' mvarDragItem holds the one data format that OnMdxEditorDragOver accepted. If it is
        ' empty, the drag was refused or the drop was already handled, so nothing is inserted.
        If String.IsNullOrEmpty(mvarDragItem) Then Exit Sub

        ' The object is fetched with that same format name and is not tested for Nothing before
        ' GetType is called on it.
        objObject = e.Data.GetData(mvarDragItem)
        strText = ""

        Select Case True
            ' This case compares BaseType with Cube, so it matches a class deriving directly from
            ' Cube but not Cube itself. All the other cases compare exact types.
            Case objObject.GetType.BaseType Is GetType(Cube)
                strText = CType(objObject, Cube).UniqueName
            Case objObject.GetType Is GetType(Dimension)
                strText = CType(objObject, Dimension).UniqueName
            Case objObject.GetType Is GetType(Hierarchy)
                strText = CType(objObject, Hierarchy).UniqueName
            Case objObject.GetType Is GetType(Level)
                strText = CType(objObject, Level).UniqueName
            Case objObject.GetType Is GetType(Member)
                strText = CType(objObject, Member).UniqueName
            Case objObject.GetType Is GetType(Measure)
                strText = CType(objObject, Measure).UniqueName
            Case objObject.GetType Is GetType(CalculatedMember)
                strText = CType(objObject, CalculatedMember).UniqueName
            Case objObject.GetType Is GetType(CalculatedSet)
                strText = CType(objObject, CalculatedSet).UniqueName
            Case objObject.GetType Is GetType(NamedSet)
                strText = CType(objObject, NamedSet).UniqueName
            ' Functions insert their Syntax text, while every other kind inserts its UniqueName.
            Case objObject.GetType Is GetType(PivotQueryFunction)
                strText = CType(objObject, PivotQueryFunction).Syntax
            Case Else
                ' An unlisted type leaves without inserting, and mvarDragItem keeps its value
                ' until the next DragOver resets it.
                Exit Sub
        End Select

        If Not String.IsNullOrEmpty(strText) Then
            CalculatedMemberEditor.ActiveTextAreaControl.TextArea.InsertString(strText)
        End If
        ' Cleared so that a later drop without a fresh DragOver finds an empty name and does
        ' nothing.
        mvarDragItem = String.Empty
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' OnMdxEditorDragOver
    ''' -----------------------------------------------------------------------------
    Private Sub OnMdxEditorDragOver(ByVal MySender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim myGetStringArray As String()
        Dim i As Integer

        myGetStringArray = e.Data.GetFormats()
        ' Reset before testing, so a refused drag leaves the name empty and the effect None.
        mvarDragItem = String.Empty
        e.Effect = System.Windows.Forms.DragDropEffects.None

        ' Only data offering exactly one format is considered. The loop then runs once, so
        ' mvarDragItem equals that format's name.
        If myGetStringArray IsNot Nothing AndAlso myGetStringArray.Length = 1 Then
            For i = myGetStringArray.GetLowerBound(0) To myGetStringArray.GetUpperBound(0)
                mvarDragItem &= myGetStringArray(i)
            Next

            ' The format name is compared with the full type names of the ten accepted kinds. For
            ' example, dragged data whose only format is the full name of Level gets Copy;
            ' anything else gets None.
            Select Case mvarDragItem
                Case GetType(Cube).FullName
                    e.Effect = System.Windows.Forms.DragDropEffects.Copy
                Case GetType(Dimension).FullName
                    e.Effect = System.Windows.Forms.DragDropEffects.Copy
                Case GetType(Hierarchy).FullName
                    e.Effect = System.Windows.Forms.DragDropEffects.Copy
                Case GetType(Level).FullName
                    e.Effect = System.Windows.Forms.DragDropEffects.Copy
                Case GetType(Member).FullName
                    e.Effect = System.Windows.Forms.DragDropEffects.Copy
                Case GetType(Measure).FullName
                    e.Effect = System.Windows.Forms.DragDropEffects.Copy
                Case GetType(CalculatedMember).FullName
                    e.Effect = System.Windows.Forms.DragDropEffects.Copy
                Case GetType(CalculatedSet).FullName
                    e.Effect = System.Windows.Forms.DragDropEffects.Copy
                Case GetType(NamedSet).FullName
                    e.Effect = System.Windows.Forms.DragDropEffects.Copy
                Case GetType(PivotQueryFunction).FullName
                    e.Effect = System.Windows.Forms.DragDropEffects.Copy
                Case Else
                    e.Effect = System.Windows.Forms.DragDropEffects.None
            End Select
        End If
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' InsertString
    ''' -----------------------------------------------------------------------------
    Private Sub InsertString(ByVal MyText As String)
        Dim intPosition As Integer
        Dim strRest As String

        If String.IsNullOrEmpty(MyText) Then Exit Sub

        ' The text is split at the caret and rebuilt. For "abcd" with SelectionStart 2 and MyText
        ' "XY", the parts "ab", "XY" and "cd" give "abXYcd". SelectionStart must lie between 0 and
        ' the text length, or Substring throws.
        intPosition = CalculatedMemberEditor.SelectionStart
        strRest = CalculatedMemberEditor.Text.Substring(intPosition)
        CalculatedMemberEditor.Text = CalculatedMemberEditor.Text.Substring(0, intPosition)
        CalculatedMemberEditor.Text = CalculatedMemberEditor.Text & MyText
        CalculatedMemberEditor.Text = CalculatedMemberEditor.Text & strRest
    End Sub

#End Region
End Class
End Namespace
