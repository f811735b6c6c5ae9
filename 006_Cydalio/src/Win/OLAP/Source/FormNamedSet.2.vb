' Exposes the named set being edited, its group, the MDX expression held in the editor, the
' hierarchies the set draws on and the form's tooltip provider. Setting Hierarchies also fills
' TextBoxParentMember with their names and keeps the collection in its Tag. Dropping an OLAP item
' onto the MDX editor inserts that item's name at the caret. The drop handler reads the data
' format named by mvarDragItem and clears that field after a handled drop, so it has to be set
' again before the next one.
Imports Cydalio.Common
Imports Cydalio.Connectors

Namespace Win.OLAP.Source
Partial Public Class FormNamedSet
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema, ISuperToolTip

    Public Property NamedSet() As Cydalio.Connectors.Olap.NamedSet
        Get
            Return mvarNamedSet
        End Get
        Set(ByVal MyValue As Cydalio.Connectors.Olap.NamedSet)
            mvarNamedSet = MyValue
        End Set
    End Property
    Public ReadOnly Property NamedSetGroup() As Cydalio.Connectors.Olap.NamedSetGroup
        Get
            Return mvarNamedSetGroup
        End Get
    End Property
    Public Property SetExpression() As String
        Get
            ' Reads the editor document's text content, so the value reflects whatever the user
            ' has typed since it was assigned.
            Return MdxEditor.Document.TextContent
        End Get
        Set(ByVal value As String)
            ' Nothing or an empty string leaves the editor's current text in place; the property
            ' cannot be used to clear the expression.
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
            ' The collection is created on first read, so callers get an empty collection rather
            ' than Nothing until one is assigned.
            If mvarHiearchies Is Nothing Then
                mvarHiearchies = New Cydalio.Connectors.Olap.Hierarchies
            End If
            Return mvarHiearchies
        End Get
        Set(ByVal value As Cydalio.Connectors.Olap.Hierarchies)
            mvarHiearchies = value

            ' Nothing or an empty collection is still stored, but TextBoxParentMember keeps its
            ' previous text and Tag.
            If mvarHiearchies IsNot Nothing AndAlso mvarHiearchies.Count > 0 Then
                TextBoxParentMember.Text = ""
                For Each hierarchy As Cydalio.Connectors.Olap.Hierarchy In mvarHiearchies
                    ' The separator goes in only when text already exists, so hierarchies A and B
                    ' give "A|B" with no leading or trailing bar.
                    If Not String.IsNullOrEmpty(TextBoxParentMember.Text) Then
                        TextBoxParentMember.Text &= "|" 'add OR
                    End If
                    TextBoxParentMember.Text &= hierarchy.Name
                Next
                ' The Tag holds the same collection object as mvarHiearchies, not a copy.
                TextBoxParentMember.Tag = mvarHiearchies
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
        If String.IsNullOrEmpty(mvarDragItem) Then
            Return
        End If

        ' The data is fetched under the format name stored in mvarDragItem rather than by a fixed
        ' type.
        Dim dragItem As Object = e.Data.GetData(mvarDragItem)
        Dim itemText As String = ""

        ' Each case compares exact runtime types, so a derived type matches none of them and falls
        ' through to Case Else.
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
            ' Functions are inserted by their ToString text, while every other kind uses its Name.
            Case dragItem.GetType Is GetType(Cydalio.Connectors.Olap.PivotQueryFunction)
                itemText = CType(dragItem, Cydalio.Connectors.Olap.PivotQueryFunction).ToString
            ' An unrecognised type returns before mvarDragItem is cleared, so the stored format
            ' name survives this drop.
            Case Else
                Return
        End Select

        ' An item with an empty name inserts nothing but still clears mvarDragItem below.
        If Not String.IsNullOrEmpty(itemText) Then
            MdxEditor.ActiveTextAreaControl.TextArea.InsertString(itemText)
        End If
        ' Clearing the format name makes any later drop return at the first check until it is set
        ' again.
        mvarDragItem = String.Empty
    End Sub
#End Region
End Class
End Namespace
