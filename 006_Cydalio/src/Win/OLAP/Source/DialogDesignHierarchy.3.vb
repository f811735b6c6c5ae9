' Builds the hierarchy design dialog by storing the caller, hierarchy, pivot data and tooltip
' provider passed to the constructor. It then derives the cube from the hierarchy, sets the
' first-pass flag, applies the colour schema and enables form-level key previewing.
#Region "Imports"

Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap

#End Region

Namespace Win.OLAP.Source
    Partial Public Class DialogDesignHierarchy
        Inherits C1RibbonForm
        Implements Cydalio.Common.IColorSchema
        Implements Cydalio.Common.ISuperToolTip

#Region "Hierarchy"
#End Region
#Region "mvarFirstPass"
#End Region
#Region "Public ImageList16"
#End Region
#Region "mvarPivotData"
#End Region
#Region "mvarCube"
#End Region
#Region "mvarCaller"
#End Region
#Region "mvarISuperToolTip"
#End Region
#Region "MenuDeleteSelectedItems"
#End Region
#Region "MenuDeleteCheckedItems"
#End Region
#Region "MenuDeleteUnCheckedItems"
#End Region
#Region "MenuSelectAll"
        ''' <summary>
        ''' WithEvents lets Handles clauses bind event handlers to this menu item and the four menu
        ''' items declared below it.
        ''' </summary>
        Private WithEvents MenuSelectAll As ToolStripMenuItem
#End Region
#Region "MenuCheckAll"
        Private WithEvents MenuCheckAll As ToolStripMenuItem
#End Region
#Region "MenuUnCheckAll"
        Private WithEvents MenuUnCheckAll As ToolStripMenuItem
#End Region
#Region "MenuMoveUp"
        Private WithEvents MenuMoveUp As ToolStripMenuItem
#End Region
#Region "MenuMoveDown"
        Private WithEvents MenuMoveDown As ToolStripMenuItem
#End Region

#Region "Constructor"
        Public Sub New(MyCaller As Object, MyHierarchy As Cydalio.Connectors.Olap.Hierarchy, MyPivotData As Cydalio.Olap.Data.PivotData, MyImageList As ImageList, myColorSchema As Cydalio.Common.Constants.ColorSchemaEnum, ByRef MyISuperToolTip As Cydalio.Common.ISuperToolTip)

            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            mvarCaller = MyCaller

            mvarHierarchy = MyHierarchy

            mvarPivotData = MyPivotData

            ' The cube is read from the hierarchy, so passing Nothing for MyHierarchy raises a
            ' NullReferenceException here.
            mvarCube = MyHierarchy.Cube

            mvarFirstPass = True

            ImageList16 = MyImageList

            InitialiseMenuListViewColumnHeaders()

            ' With KeyPreview on, the form receives key events before the focused control does.
            Me.KeyPreview = True

            SetColorSchema(myColorSchema)

            ' Although MyISuperToolTip is ByRef, only its current reference is kept, so later
            ' reassignment of the caller's variable does not change the field.
            mvarISuperToolTip = MyISuperToolTip

        End Sub
#End Region

#Region "PivotData"
#End Region

#Region "Hierarchy"
#End Region

#Region "Cube"
#End Region

#Region "ISuperToolTip"
#End Region

    End Class
End Namespace
