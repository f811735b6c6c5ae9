' Backs a dialog in which the user picks the members a filter uses, and exposes the pick to
' callers. Chosen items are held in a lazily created ParserObjects collection. When
' multi-selection is on, the OK handler rebuilds that collection from the checked tree nodes.
' Caption joins the names of the Member and Measure entries in it, and Member reads the tag of the
' selected node. DialogOk reports whether OK closed the form, and ColorSchema keeps the ribbon
' visual style and the tree colours in step.
#Region " Imports "

Imports System.ComponentModel

Imports C1.Win.C1Ribbon

Imports Cydalio.Common
Imports Cydalio.Common.Win.DropDownUserControls
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Win.Controls
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Win.Controls.[Dim]

#End Region

Namespace Win.OLAP.Source

Partial Public Class DialogSelectFilterMembers
    Inherits C1RibbonForm
    Implements IColorSchema

#Region " Private member variables "

#End Region

    '***************************************************************************
    '***************************************************************************

#Region " Public properties "

    ''' <summary>
    ''' Joins the names of Member and Measure server objects with the separator ",|", so entries A
    ''' and B give "A,|B". Returns an empty string when the collection is empty or when no entry
    ''' qualifies.
    ''' </summary>
    Public ReadOnly Property Caption() As String
        Get
            Dim str As String = String.Empty

            If Me.ParserObjects.Count > 0 Then

                Dim po As ParserObject
                For Each po In Me.ParserObjects

                    ' Entries without a server object are skipped. The separator is added only
                    ' before a name that is about to be appended, so skipped entries never leave
                    ' stray or doubled separators.
                    If po.ServerObject IsNot Nothing Then

                        Select Case True

                            ' Select Case True runs the first case that is true. The test compares
                            ' exact types, so instances of derived types are not matched by either
                            ' case and are ignored.
                            Case po.ServerObject.GetType Is GetType(Member)
                                If str <> String.Empty Then
                                    str = str + ",|"
                                End If
                                str = str + CType(po.ServerObject, Member).Name

                            Case po.ServerObject.GetType Is GetType(Measure)
                                If str <> String.Empty Then
                                    str = str + ",|"
                                End If
                                str = str + CType(po.ServerObject, Measure).Name

                        End Select

                    End If

                Next
            End If

            Return str
        End Get
    End Property

    ''' <summary>
    ''' Creates the collection on first access, so callers never receive Nothing. The same instance
    ''' is kept afterwards, so the OK handler's Clear also empties any reference a caller already
    ''' holds.
    ''' </summary>
    Public ReadOnly Property ParserObjects() As ParserObjects
        Get
            If mvarParserObjects Is Nothing Then
                mvarParserObjects = New ParserObjects()
            End If
            Return mvarParserObjects
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when no node is selected, when the node has no tag, or when the tag's exact
    ''' type is not Member. Otherwise it returns the tag cast to Member.
    ''' </summary>
    Public ReadOnly Property Member() As Member
        Get
            If mvarSelectedNode Is Nothing Then
                Return Nothing

            ElseIf mvarSelectedNode.Tag Is Nothing Then
                Return Nothing

            ElseIf mvarSelectedNode.Tag.GetType IsNot GetType(Member) Then
                Return Nothing

            Else
                Return CType(mvarSelectedNode.Tag, Member)

            End If
        End Get
    End Property

    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

#End Region

    '***************************************************************************
    '***************************************************************************

#Region " Dialog-related controls event handlers "

    Private Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As System.EventArgs)

        ' With single selection the collection is left as it is. With multi-selection it is
        ' cleared and then refilled from the check state of the tree.
        If mvarIsMultiSelection Then
            Me.ParserObjects.Clear()

            ' GetNodeCount(False) counts only root nodes. An empty tree therefore leaves the
            ' collection empty after the Clear above.
            If Me.tvAvailableMembers.GetNodeCount(False) > 0 Then
                Me.AddCheckedNodes(Me.tvAvailableMembers.Nodes)
            End If
        End If

        Me.Close()
        ' DialogOk reads this flag, which lets callers tell OK apart from Cancel after the form
        ' has closed.
        mvarDialogOk = True

    End Sub

    Private Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As System.EventArgs)
        Me.Close()
        ' Cancel does not touch ParserObjects, so any earlier contents remain available to
        ' callers.
        mvarDialogOk = False
    End Sub

    Private Sub OnButtonHelpClick(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Get or set the color schema 
    ''' </summary>
    Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            ' Maps the current ribbon visual style back to the enum. Any style not listed falls
            ' through to Blue at the final Return.
            Select Case Me.VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    Return ColorSchemaEnum.Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    Return ColorSchemaEnum.Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    Return ColorSchemaEnum.Silver
                Case C1.Win.C1Ribbon.VisualStyle.Windows7
                    Return ColorSchemaEnum.Windows7
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    Return ColorSchemaEnum.Office2010
                Case C1.Win.C1Ribbon.VisualStyle.Custom
                    Return ColorSchemaEnum.Custom
            End Select
            Return ColorSchemaEnum.Blue

        End Get
        Set(ByVal MyValue As ColorSchemaEnum)

            ' The setter works in two passes. The first sets the ribbon visual style, and the
            ' second recolours the member tree to match it. An enum value not listed in either
            ' pass leaves both the style and the colours unchanged.
            Select Case MyValue

                Case ColorSchemaEnum.Blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue

                Case ColorSchemaEnum.Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black

                Case ColorSchemaEnum.Custom
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Custom

                Case ColorSchemaEnum.Windows7
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Windows7

                Case ColorSchemaEnum.Office2010
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue

                Case ColorSchemaEnum.Silver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver

            End Select

            Select Case MyValue

                Case ColorSchemaEnum.Blue
                    Me.tvAvailableMembers.BackColor = System.Drawing.Color.AliceBlue
                    Me.tvAvailableMembers.ForeColor = System.Drawing.Color.Black

                Case ColorSchemaEnum.Black
                    Me.tvAvailableMembers.ForeColor = System.Drawing.Color.Navy
                    Me.tvAvailableMembers.BackColor = System.Drawing.Color.Gainsboro

                Case ColorSchemaEnum.Custom
                    ' FromArgb(128, 128, 128) is a mid grey, and the Byte-then-Integer casts do
                    ' not change the value. Silver uses the same grey with white text.
                    Me.tvAvailableMembers.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
                    Me.tvAvailableMembers.ForeColor = System.Drawing.Color.White

                Case ColorSchemaEnum.Windows7
                    Me.tvAvailableMembers.ForeColor = System.Drawing.Color.Black
                    Me.tvAvailableMembers.BackColor = System.Drawing.Color.White

                Case ColorSchemaEnum.Office2010
                    Me.tvAvailableMembers.ForeColor = System.Drawing.Color.Navy
                    Me.tvAvailableMembers.BackColor = System.Drawing.Color.LightSteelBlue

                Case ColorSchemaEnum.Silver
                    Me.tvAvailableMembers.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
                    Me.tvAvailableMembers.ForeColor = System.Drawing.Color.White

            End Select

        End Set
    End Property

#End Region

    '***************************************************************************
    '***************************************************************************

#Region " Search Members Dialog "

#End Region

End Class

End Namespace
