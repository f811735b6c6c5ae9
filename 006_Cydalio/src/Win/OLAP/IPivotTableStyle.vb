Imports Cydalio.Solutions

Namespace Win.OLAP
''' <summary>
'''     Manages the shared behaviour between the PivotTable and the RankTrendTable
'''     When styled via the style-editor
''' </summary>
''' <remarks>
'''     Where the PivotTable implements the 'APivotTableStyle' class for editing
'''     The RankTrendTable implements the 'PivotTableDefaultStyles' Enumeration
''' </remarks>
Public Interface IPivotTableStyle

#Region " Versions Subs "

    Sub OnPivotTableStyleChanged(ByVal MyNewStyle As C1.Win.C1FlexGrid.CellStyle)
    ''' <summary>
    ''' MyStyle is Object so that either style source can be passed, which means implementations
    ''' must check its runtime type.
    ''' </summary>
    Function GetSelectedStyle(ByVal MyStyle As Object) As C1.Win.C1FlexGrid.CellStyle
    Function GetSelectedStyleName(ByVal MyStyle As Object) As String
    ''' <summary>
    ''' The overload is chosen by argument type: SolutionPivotStyle for the style editor and
    ''' PivotTableDefaultStyles for the preset styles.
    ''' </summary>
    Overloads Sub SetSelectedStyle(ByVal MyPivotTableStyles As SolutionPivotStyle)
    Overloads Sub SetSelectedStyle(ByVal MyPivotTableStyles As PivotTableDefaultStyles)
    ''' <summary>
    ''' MyTreeView is ByRef, so the caller's reference can be replaced.
    ''' </summary>
    Sub PrepareTree(ByRef MyTreeView As System.Windows.Forms.TreeView)

#End Region


End Interface
End Namespace
