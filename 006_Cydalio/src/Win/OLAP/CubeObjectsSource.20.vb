' Starts drag-and-drop operations from a cube browser tree view, with one handler each for a
' report builder, a report editor and a segmentation analysis. Each handler accepts only a
' left-button drag of a plain TreeNode and reads the cube object stored in the node's Tag. It
' wraps that object in a DataObject keyed by the object's runtime type, then calls DoDragDrop with
' the Copy effect. The handlers differ in which Tag types they let through, so a drop target must
' query the data with the same type it expects to receive.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Imaging
Imports System.Xml.Serialization
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Langu
Imports Cydalio.Common.Option
Imports Cydalio.Common.Utils
Imports Cydalio.Solutions
Imports Cydalio.Applications
Imports Cydalio.DBServer
Imports Cydalio.OlapServer
Imports C1.Win.C1Input
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1InputPanel
Imports C1.Win.C1SuperTooltip

Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap


Namespace Win.OLAP
Partial Public Class CubeObjectsSource
    Inherits System.Windows.Forms.TreeView
    Implements IColorSchema, ISuperToolTip, Common.ILicense

#Region " Controls Variable "

#End Region

#Region " Membres "


#End Region

#Region " Constructeurs "

#End Region

#Region " Methodes "

    ''' <summary>
    ''' Filters drags for the report builder: only the listed cube object types start a drag, and a
    ''' dimension is replaced by its first hierarchy, so targets never receive a Dimension from this
    ''' path.
    ''' </summary>
    Protected Overridable Sub OnItemDragForOlapReportBuilder(ByVal MyEvent As System.Windows.Forms.ItemDragEventArgs)
        If MyEvent.Button <> System.Windows.Forms.MouseButtons.Left Then Exit Sub
        ' The comparison is on the exact type, so a node of a class derived from TreeNode is
        ' ignored rather than dragged.
        If MyEvent.Item.GetType() IsNot GetType(System.Windows.Forms.TreeNode) Then Exit Sub
        ' When none of the three add menu items is enabled, nothing can be placed on rows, columns
        ' or filter, so the drag is not started at all.
        If Not (MenuAddToRows.Enabled OrElse MenuAddToColumns.Enabled OrElse MenuAddToFilter.Enabled) Then Exit Sub

        Dim node As System.Windows.Forms.TreeNode = CType(MyEvent.Item, System.Windows.Forms.TreeNode)
        Dim cubeObject As Object = node.Tag
        If cubeObject Is Nothing Then Exit Sub

        ' Select Case True runs the first branch whose test is True; each test compares exact
        ' runtime types, so a subclass of any listed type matches no branch and no drag starts.
        Select Case True
            Case cubeObject.GetType() Is GetType(Cydalio.Connectors.Olap.Dimension)
                Dim cubeDimension As Cydalio.Connectors.Olap.Dimension = CType(cubeObject, Cydalio.Connectors.Olap.Dimension)
                Dim firstHierarchy As Cydalio.Connectors.Olap.Hierarchy = Nothing
                ' A dimension with no hierarchies leaves this as Nothing, and the drag is silently
                ' skipped.
                If cubeDimension.Hierarchies.Count > 0 Then
                    firstHierarchy = cubeDimension.Hierarchies(0)
                End If
                If firstHierarchy IsNot Nothing Then
                    Dim data As New System.Windows.Forms.DataObject
                    Dim effects As System.Windows.Forms.DragDropEffects = System.Windows.Forms.DragDropEffects.Copy
                    ' The format key is the hierarchy's runtime type, not Dimension, so a target
                    ' that accepts Hierarchy handles a dragged dimension the same way as a dragged
                    ' hierarchy.
                    data.SetData(firstHierarchy.GetType(), firstHierarchy)
                    ' DoDragDrop does not return until the drop finishes or is cancelled.
                    Me.DoDragDrop(data, effects)
                End If

            Case cubeObject.GetType() Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                Dim data As New System.Windows.Forms.DataObject
                Dim effects As System.Windows.Forms.DragDropEffects = System.Windows.Forms.DragDropEffects.Copy
                data.SetData(cubeObject.GetType(), cubeObject)
                Me.DoDragDrop(data, effects)

            Case cubeObject.GetType() Is GetType(Cydalio.Connectors.Olap.Level)
                Dim data As New System.Windows.Forms.DataObject
                Dim effects As System.Windows.Forms.DragDropEffects = System.Windows.Forms.DragDropEffects.Copy
                data.SetData(cubeObject.GetType(), cubeObject)
                Me.DoDragDrop(data, effects)

            Case cubeObject.GetType() Is GetType(Cydalio.Connectors.Olap.Member)
                Dim data As New System.Windows.Forms.DataObject
                Dim effects As System.Windows.Forms.DragDropEffects = System.Windows.Forms.DragDropEffects.Copy
                data.SetData(cubeObject.GetType(), cubeObject)
                Me.DoDragDrop(data, effects)

            Case cubeObject.GetType() Is GetType(Cydalio.Connectors.Olap.Measure)
                Dim data As New System.Windows.Forms.DataObject
                Dim effects As System.Windows.Forms.DragDropEffects = System.Windows.Forms.DragDropEffects.Copy
                data.SetData(cubeObject.GetType(), cubeObject)
                Me.DoDragDrop(data, effects)

            ' PivotMeasure comes from the Olap.Data namespace rather than the connector, yet it is
            ' packaged the same way as the connector types.
            Case cubeObject.GetType() Is GetType(Cydalio.Olap.Data.PivotMeasure)
                Dim data As New System.Windows.Forms.DataObject
                Dim effects As System.Windows.Forms.DragDropEffects = System.Windows.Forms.DragDropEffects.Copy
                data.SetData(cubeObject.GetType(), cubeObject)
                Me.DoDragDrop(data, effects)

            Case cubeObject.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedMember)
                Dim data As New System.Windows.Forms.DataObject
                Dim effects As System.Windows.Forms.DragDropEffects = System.Windows.Forms.DragDropEffects.Copy
                data.SetData(cubeObject.GetType(), cubeObject)
                Me.DoDragDrop(data, effects)

            Case cubeObject.GetType() Is GetType(Cydalio.Connectors.Olap.CalculatedSet)
                Dim data As New System.Windows.Forms.DataObject
                Dim effects As System.Windows.Forms.DragDropEffects = System.Windows.Forms.DragDropEffects.Copy
                data.SetData(cubeObject.GetType(), cubeObject)
                Me.DoDragDrop(data, effects)

            Case cubeObject.GetType() Is GetType(Cydalio.Connectors.Olap.NamedSet)
                Dim data As New System.Windows.Forms.DataObject
                Dim effects As System.Windows.Forms.DragDropEffects = System.Windows.Forms.DragDropEffects.Copy
                data.SetData(cubeObject.GetType(), cubeObject)
                Me.DoDragDrop(data, effects)
        End Select
    End Sub

    ''' <summary>
    ''' Report editor variant: there is no menu check and no type filter, so any non-null Tag is
    ''' dragged under its own runtime type, and a target must ignore formats it does not know.
    ''' </summary>
    Protected Overridable Sub OnItemDragForOlapReportEditor(ByVal MyEvent As System.Windows.Forms.ItemDragEventArgs)
        If MyEvent.Button <> System.Windows.Forms.MouseButtons.Left Then Exit Sub
        If MyEvent.Item.GetType() IsNot GetType(System.Windows.Forms.TreeNode) Then Exit Sub

        Dim node As System.Windows.Forms.TreeNode = CType(MyEvent.Item, System.Windows.Forms.TreeNode)
        Dim cubeObject As Object = node.Tag
        If cubeObject Is Nothing Then Exit Sub

        Dim data As New System.Windows.Forms.DataObject
        Dim effects As System.Windows.Forms.DragDropEffects = System.Windows.Forms.DragDropEffects.Copy
        ' For example, a node tagged with a Level is offered only under the Level type's format,
        ' which a target can read only by asking for that same type.
        data.SetData(cubeObject.GetType(), cubeObject)
        Me.DoDragDrop(data, effects)
    End Sub

    ''' <summary>
    ''' Segmentation analysis variant: only members and measures can be dragged; every other Tag
    ''' type, including levels and hierarchies, falls through the Select with no drag.
    ''' </summary>
    Protected Overridable Sub OnItemDragForSegmentationAnalysis(ByVal MyEvent As System.Windows.Forms.ItemDragEventArgs)
        If MyEvent.Button <> System.Windows.Forms.MouseButtons.Left Then Exit Sub
        If MyEvent.Item.GetType() IsNot GetType(System.Windows.Forms.TreeNode) Then Exit Sub

        Dim node As System.Windows.Forms.TreeNode = CType(MyEvent.Item, System.Windows.Forms.TreeNode)
        Dim cubeObject As Object = node.Tag
        If cubeObject Is Nothing Then Exit Sub

        Select Case True
            Case cubeObject.GetType() Is GetType(Cydalio.Connectors.Olap.Member)
                Dim data As New System.Windows.Forms.DataObject
                Dim effects As System.Windows.Forms.DragDropEffects = System.Windows.Forms.DragDropEffects.Copy
                data.SetData(cubeObject.GetType(), cubeObject)
                Me.DoDragDrop(data, effects)

            Case cubeObject.GetType() Is GetType(Cydalio.Connectors.Olap.Measure)
                Dim data As New System.Windows.Forms.DataObject
                Dim effects As System.Windows.Forms.DragDropEffects = System.Windows.Forms.DragDropEffects.Copy
                data.SetData(cubeObject.GetType(), cubeObject)
                Me.DoDragDrop(data, effects)
        End Select
    End Sub

#End Region

#Region " Evenements "
#End Region


End Class
End Namespace
