' Applies visual styles to a pivot grid and prepares the options tree that lets users pick them.
' PrepareTree sets icons on the known category and item nodes and tags each item node with a
' PivotTableStyles value. The two SetSelectedStyle overloads take either saved name/value style
' pairs or a default style set. Both write the result into the grid's named CellStyles, store each
' style's built string in PivotStyles under the same name, and then redraw the grid. Steps that
' fail are swallowed, so a partial style change can remain before the refresh.
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports C1.Win.C1FlexGrid

Namespace Win.OLAP
Partial Public MustInherit Class RankTrendTable
    Inherits C1.Win.C1FlexGrid.C1FlexGrid
    Implements IQueryHistory, IPivotProperty, ISparklineInfo, IQuery, IPivotStyle, IColorSchema, IOlapInfo, INewWindow, ILicense, ISuperToolTip, IPivotTableStyle, ILocalization

    ''' <summary>
    ''' prepare the tree view under pivot table options
    ''' </summary>
    Public Sub PrepareTree(ByRef MyTreeView As TreeView) Implements IPivotTableStyle.PrepareTree

        Dim MyParentNode As TreeNode
        Dim MyFirstNode As TreeNode
        Dim MyHasNode As Boolean

        ' A missing tree returns without change. Every later lookup is by node key, so absent
        ' categories or items are skipped rather than treated as errors.
        If MyTreeView Is Nothing Then Exit Sub

        'Update Table category
        MyFirstNode = MyTreeView.Nodes("Table")
        ' The TreeNodeCollection string indexer returns Nothing when no node has the key. It
        ' searches only the top-level nodes, so a "Table" node nested elsewhere is not found.
        MyHasNode = Not MyFirstNode Is Nothing

        If MyHasNode = True Then

            ' Category nodes use image index 9 and item nodes use 99, on both the normal and
            ' selected image. These are positions in the tree's image list.
            MyFirstNode.ImageIndex = 9
            MyFirstNode.SelectedImageIndex = 9

            'Row Axis
            MyParentNode = MyFirstNode.Nodes("Row Axis")
            ' The child lookup searches only the direct children of the category node.
            MyHasNode = Not MyParentNode Is Nothing

            If MyHasNode = True Then

                MyParentNode.ImageIndex = 99
                MyParentNode.SelectedImageIndex = 99
                ' Only item nodes get a Tag, so a node with a PivotTableStyles value in Tag is a
                ' selectable style. Category nodes keep whatever Tag they already had.
                MyParentNode.Tag = PivotTableStyles.Style_RowAxis

            End If

            'Column Axis
            MyParentNode = MyFirstNode.Nodes("Column Axis")
            MyHasNode = Not MyParentNode Is Nothing

            If MyHasNode = True Then

                MyParentNode.ImageIndex = 99
                MyParentNode.SelectedImageIndex = 99
                MyParentNode.Tag = PivotTableStyles.Style_ColumnAxis

            End If

        End If

        'Update Rank
        MyFirstNode = MyTreeView.Nodes("Rank")
        ' The Rank category has five items, and the item keys do not match the tag names. "Rank
        ' Min", "Rank Max" and "Rank Out" map to the SkyBlue, Coral and GoldenRod style values.
        MyHasNode = Not MyFirstNode Is Nothing

        If MyHasNode = True Then

            MyFirstNode.ImageIndex = 9
            MyFirstNode.SelectedImageIndex = 9

            'Rank Absolute
            MyParentNode = MyFirstNode.Nodes("Rank Absolute")
            MyHasNode = Not MyParentNode Is Nothing

            If MyHasNode = True Then

                MyParentNode.ImageIndex = 99
                MyParentNode.SelectedImageIndex = 99
                MyParentNode.Tag = PivotTableStyles.Style_RankAbsolute

            End If

            'Rank Relative
            MyParentNode = MyFirstNode.Nodes("Rank Relative")
            MyHasNode = Not MyParentNode Is Nothing

            If MyHasNode = True Then

                MyParentNode.ImageIndex = 99
                MyParentNode.SelectedImageIndex = 99
                MyParentNode.Tag = PivotTableStyles.Style_RankRelative

            End If

            'Rank Min
            MyParentNode = MyFirstNode.Nodes("Rank Min")
            MyHasNode = Not MyParentNode Is Nothing

            If MyHasNode = True Then

                MyParentNode.ImageIndex = 99
                MyParentNode.SelectedImageIndex = 99
                ' Renaming a key here has to match the node key used when the tree is built.
                ' Otherwise the lookup returns Nothing and the node stays untagged.
                MyParentNode.Tag = PivotTableStyles.Style_RankSkyBlue

            End If

            'Rank Max
            MyParentNode = MyFirstNode.Nodes("Rank Max")
            MyHasNode = Not MyParentNode Is Nothing

            If MyHasNode = True Then

                MyParentNode.ImageIndex = 99
                MyParentNode.SelectedImageIndex = 99
                MyParentNode.Tag = PivotTableStyles.Style_RankCoral

            End If

            'Rank Out
            MyParentNode = MyFirstNode.Nodes("Rank Out")
            MyHasNode = Not MyParentNode Is Nothing

            If MyHasNode = True Then

                MyParentNode.ImageIndex = 99
                MyParentNode.SelectedImageIndex = 99
                MyParentNode.Tag = PivotTableStyles.Style_RankGoldenRod

            End If

        End If

        'Update Data
        MyFirstNode = MyTreeView.Nodes("Data")
        ' The Data category pairs "Data Actual" and "Data Trend" with their style values,
        ' following the same skip-if-missing pattern.
        MyHasNode = Not MyFirstNode Is Nothing

        If MyHasNode = True Then

            MyFirstNode.ImageIndex = 9
            MyFirstNode.SelectedImageIndex = 9

            'Data Actual
            MyParentNode = MyFirstNode.Nodes("Data Actual")
            MyHasNode = Not MyParentNode Is Nothing

            If MyHasNode = True Then

                MyParentNode.ImageIndex = 99
                MyParentNode.SelectedImageIndex = 99
                MyParentNode.Tag = PivotTableStyles.Style_DataActual

            End If

            'Data Trend
            MyParentNode = MyFirstNode.Nodes("Data Trend")
            MyHasNode = Not MyParentNode Is Nothing

            If MyHasNode = True Then

                MyParentNode.ImageIndex = 99
                MyParentNode.SelectedImageIndex = 99
                MyParentNode.Tag = PivotTableStyles.Style_DataTrend

            End If

        End If

        'Update Cell Graph
        MyFirstNode = MyTreeView.Nodes("Cell Graph")
        ' The Cell Graph category tags the rank and data graph items. Any other children of these
        ' categories are left untouched.
        MyHasNode = Not MyFirstNode Is Nothing

        If MyHasNode = True Then

            MyFirstNode.ImageIndex = 9
            MyFirstNode.SelectedImageIndex = 9

            'Rank Graph
            MyParentNode = MyFirstNode.Nodes("Rank Graph")
            MyHasNode = Not MyParentNode Is Nothing

            If MyHasNode = True Then

                MyParentNode.ImageIndex = 99
                MyParentNode.SelectedImageIndex = 99
                MyParentNode.Tag = PivotTableStyles.Style_RankGraph

            End If

            'Data Graph
            MyParentNode = MyFirstNode.Nodes("Data Graph")
            MyHasNode = Not MyParentNode Is Nothing

            If MyHasNode = True Then

                MyParentNode.ImageIndex = 99
                MyParentNode.SelectedImageIndex = 99
                MyParentNode.Tag = PivotTableStyles.Style_DataGraph

            End If

        End If

    End Sub

    ''' <summary>
    ''' Pass style to pivot table
    ''' </summary>
    Public Sub SetSelectedStyle(ByVal MyPivotTableStyles As SolutionPivotStyle) Implements IPivotTableStyle.SetSelectedStyle

        Dim MyPivotTableStyle As PivotStyle
        Dim MyDefault As PivotStyle

        Dim MyStyle As CellStyle

        ' With no style set there is nothing to apply, and the grid is not redrawn.
        If MyPivotTableStyles Is Nothing Then Exit Sub

        ' The first exception ends the loop, but entries already applied stay in place and
        ' the redraw below still runs.
        Try
            'Style
            If Not MyPivotTableStyles.PivotStyles Is Nothing _
                    AndAlso MyPivotTableStyles.PivotStyles.Count > 0 Then

                ' Each saved entry carries a Name, which selects the grid style and PivotStyles
                ' entry, and a Value, which holds the style definition text.
                For Each MyPivotTableStyle In MyPivotTableStyles.PivotStyles

                    ' HasStyle is given the Value text, not the Name, so an entry is skipped when
                    ' its value is Nothing or HasStyle rejects that text.
                    If Not MyPivotTableStyle.Value Is Nothing _
                            AndAlso Me.HasStyle(MyPivotTableStyle.Value.ToString) Then

                        ' MyDefault is only tested for Nothing. It guards that PivotStyles already
                        ' knows this name, so a name present in Styles but absent from PivotStyles
                        ' is skipped.
                        MyDefault = Me.PivotStyles(MyPivotTableStyle.Name)

                        MyStyle = Me.Styles(MyPivotTableStyle.Name)

                        'Overwrite it!
                        If Not MyStyle Is Nothing AndAlso Not MyDefault Is Nothing Then

                            ' The saved definition is parsed into the live grid style in place, so
                            ' cells using this named style change on the next redraw.
                            MyStyle.ParseString(MyPivotTableStyle.Value.ToString)

                            ' The stored property is rebuilt from the grid style rather than
                            ' copied from Value. PivotStyles therefore holds the style as the grid
                            ' actually ended up, not the raw saved text.
                            Me.PivotStyles.SetProperty(MyPivotTableStyle.Name, GetType(String), MyStyle.BuildString)

                        End If

                    End If

                Next

            End If

        Catch ex As Exception

        End Try

        'Refresh the style
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Set the selected style
    ''' </summary>
    Public Sub SetSelectedStyle(ByVal MyPivotTableStyles As PivotTableDefaultStyles) Implements IPivotTableStyle.SetSelectedStyle

        Dim MyRowAxis As CellStyle
        Dim MyRowTotalAxis As CellStyle
        Dim MyColumnAxis As CellStyle
        Dim MyColumnAxisParent As CellStyle
        Dim MyData As CellStyle
        Dim MySum As CellStyle

        Dim MyHasItem As Boolean

        ' Each of the six grid styles is handled only if the grid has it. An exception in one
        ' skips those after it, while the grid is still redrawn.
        Try
            'Fixed Row Header Style
            MyHasItem = Not Me.Styles("FixedRowHeaderStyle") Is Nothing
            ' The same six-step pattern repeats for each grid style: check the name, take the
            ' style, apply the matching PivotTableStyles value, then store BuildString under the
            ' same name in PivotStyles.
            If MyHasItem = True Then

                ' Styles is read a second time here to keep the reference the existence check
                ' already found.
                MyRowAxis = Me.Styles("FixedRowHeaderStyle")

                'Row axis
                SetSelectedStyle(MyPivotTableStyles, PivotTableStyles.Style_RowAxis, MyRowAxis)

                ' BuildString comes after the style is set, so the stored string includes
                ' whatever that call set on the style.
                Me.PivotStyles.SetProperty("FixedRowHeaderStyle", GetType(String), MyRowAxis.BuildString)

            End If

            'Row Axis Parent
            MyHasItem = Not Me.Styles("FixedRowHeaderStyleParent") Is Nothing
            If MyHasItem = True Then

                ' The "Parent" grid styles receive the Total style values. For example,
                ' FixedRowHeaderStyleParent is paired with Style_RowAxisTotal.
                MyRowTotalAxis = Me.Styles("FixedRowHeaderStyleParent")

                SetSelectedStyle(MyPivotTableStyles, PivotTableStyles.Style_RowAxisTotal, MyRowTotalAxis)

                Me.PivotStyles.SetProperty("FixedRowHeaderStyleParent", GetType(String), MyRowTotalAxis.BuildString)

            End If

            'column Axis
            MyHasItem = Not Me.Styles("FixedColumnHeaderStyle") Is Nothing
            If MyHasItem = True Then

                MyColumnAxis = Me.Styles("FixedColumnHeaderStyle")

                ' Column headers take Style_ColumnAxis, matching the "Column Axis" tree item
                ' tagged in PrepareTree.
                SetSelectedStyle(MyPivotTableStyles, PivotTableStyles.Style_ColumnAxis, MyColumnAxis)

                Me.PivotStyles.SetProperty("FixedColumnHeaderStyle", GetType(String), MyColumnAxis.BuildString)

            End If

            'column Axis Parent
            MyHasItem = Not Me.Styles("FixedColumnHeaderStyleParent") Is Nothing
            If MyHasItem = True Then

                MyColumnAxisParent = Me.Styles("FixedColumnHeaderStyleParent")

                ' FixedColumnHeaderStyleParent takes Style_ColumnAxisTotal. Neither total style
                ' has a tree item in PrepareTree, so they change only through a default style set.
                SetSelectedStyle(MyPivotTableStyles, PivotTableStyles.Style_ColumnAxisTotal, MyColumnAxisParent)

                Me.PivotStyles.SetProperty("FixedColumnHeaderStyleParent", GetType(String), MyColumnAxisParent.BuildString)

            End If

            'Items
            MyHasItem = Not Me.Styles("DataStyle") Is Nothing
            If MyHasItem = True Then

                MyData = Me.Styles("DataStyle")

                ' DataStyle is paired with Style_DataCells, which is a different value from the
                ' Style_DataActual tag used in the tree.
                SetSelectedStyle(MyPivotTableStyles, PivotTableStyles.Style_DataCells, MyData)

                Me.PivotStyles.SetProperty("DataStyle", GetType(String), MyData.BuildString)

            End If

            'Sums
            MyHasItem = Not Me.Styles("DataSumStyle") Is Nothing
            If MyHasItem = True Then

                MySum = Me.Styles("DataSumStyle")

                ' Sums come last, so an exception in any earlier block leaves DataSumStyle at its
                ' previous setting.
                SetSelectedStyle(MyPivotTableStyles, PivotTableStyles.Style_DataSum, MySum)

                ' The stored string is taken after the style call, so PivotStyles records the sum
                ' style as changed.
                Me.PivotStyles.SetProperty("DataSumStyle", GetType(String), MySum.BuildString)

            End If

        Catch ex As Exception

        End Try

        'Refresh the style
        Me.Refresh()

    End Sub

End Class
End Namespace
