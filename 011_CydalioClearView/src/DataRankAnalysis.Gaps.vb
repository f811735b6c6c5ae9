' DataRankAnalysis: members its callers use and no file of the first commit holds.

Partial Public Class DataRankAnalysis

    ' The list's ParserObjects become the checked items' objects (PowerSegmentation reads them after each change).
    Friend Sub UpdateSelections()
        Me.ParserObjects.Clear()
        For Each MyItem As ListViewItem In Me.Items
            If MyItem.Checked AndAlso MyItem.Tag IsNot Nothing Then Me.ParserObjects.Add(New Cydalio.OlapParser.ParserObject(MyItem.Tag))
        Next
    End Sub

    ''' <summary>Whether the list holds the cube object of this unique name (the rank analysis designer's add-to menus offer an object once).</summary>
    Friend Overloads Function Contains(ByVal MyUniqueName As String) As Boolean
        Return Me.Items.Cast(Of ListViewItem)().Any(Function(i) TypeOf i.Tag Is Cydalio.Connectors.Olap.BaseObject AndAlso CType(i.Tag, Cydalio.Connectors.Olap.BaseObject).UniqueName = MyUniqueName)
    End Function

    ''' <summary>
    ''' The dimension and hierarchy unique names of the list's levels and members, which the rank analysis designer's add-to
    ''' menus compare a picked object's with (both Nothing when the list holds none).
    ''' </summary>
    Friend Sub GetDimensions(ByRef MyDimensions As String(), ByRef MyHierarchies As String())
        Dim MyLevels As Cydalio.Connectors.Olap.Level() = Me.Items.Cast(Of ListViewItem)().Select(Function(i) If(TypeOf i.Tag Is Cydalio.Connectors.Olap.Member, CType(i.Tag, Cydalio.Connectors.Olap.Member).Level, TryCast(i.Tag, Cydalio.Connectors.Olap.Level))).Where(Function(l) l IsNot Nothing).ToArray()
        MyDimensions = If(MyLevels.Length = 0, Nothing, MyLevels.Select(Function(l) l.Dimension.UniqueName).ToArray())
        MyHierarchies = If(MyLevels.Length = 0, Nothing, MyLevels.Select(Function(l) l.Hierarchy.UniqueName).ToArray())
    End Sub

End Class
