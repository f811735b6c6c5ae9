' Shows solutions from a SolutionClient as a TreeView, with one root node per solution and its
' display location as the tooltip. The constructor stores the caller and sets fonts, node handlers
' and image lists. InitialiseControlState must run afterwards, because it creates the client and
' popup menu and then fills the tree. AdjustColorSchema and PaintSelectedNode both take their
' colours from the caller's ColorSchema, so the caller stored at construction is shared state.
Imports System.Windows.Forms
Imports System.Drawing.Imaging
Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports SourceConstants = Cydalio.Win.OLAP.Source.ApplicationObjects.Constants

Partial Public Class SolutionSource
    Inherits TreeView
    Implements ISuperToolTip
    Implements IColorSchema
    Implements ILicense

#Region " Class Member Declarations "
    ''' <summary>
    ''' WithEvents lets this class handle the client's events. It stays Nothing until
    ''' InitialiseControlState assigns it.
    ''' </summary>
    Private WithEvents mvarSolutionClient As SolutionClient

    Private mvarSelectedNode As TreeNode
    Private PopupMenu As System.Windows.Forms.ContextMenuStrip
    Private mvarPPCopyObject As PPCopyObject
    Private mvarFindNode As TreeNode
    Private mvarCaller As IPowerPanel
    ''' <summary>
    ''' Shared, so a single timer instance serves every SolutionSource control.
    ''' </summary>
    Friend Shared WithEvents mvarLabelEditTimer As New System.Windows.Forms.Timer
#End Region

#Region " Class Constructor "
    ''' <summary>
    ''' Constructor receives reference IPowerPanel object as parameter
    ''' </summary>
    ''' <param name="MyCaller"></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef MyCaller As IPowerPanel)

        ' Stored first because AdjustColorSchema and PaintSelectedNode read the colour schema
        ' through this reference.
        mvarCaller = MyCaller

        Me.BorderStyle = BorderStyle.None
        Me.Font = New Font("Trebuchet MS", 8, FontStyle.Regular, GraphicsUnit.Point)

        Me.ShowLines = False

        Call SetupNodeEventHandlers()

        'Create Image List
        Call SetupImageLists()

        ' Lets the user edit node labels in place.
        Me.LabelEdit = True

    End Sub
#End Region

    ''' <summary>
    ''' Initialise Control Values associated with Control Settings
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub InitialiseControlState()

        ' This replaces the font set in the constructor with the caller's (the main window's).
        Me.Font = CType(Me.Caller, Control).Font

        ' A new client is created on each call, and InitialiseSolutions reads its Solutions, so
        ' this must come before that call.
        mvarSolutionClient = New SolutionClient

        PopupMenu = New System.Windows.Forms.ContextMenuStrip()
        ' The menu keeps the fixed font, while the tree itself now uses the caller's font.
        Me.PopupMenu.Font = New System.Drawing.Font("Trebuchet MS", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)

        Call Me.InitialiseSolutions()
    End Sub

    ''' <summary>
    ''' Adjust Manager Control according to Selected Colour Schema
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub AdjustColorSchema()

        ' A schema value not listed here leaves the current colours unchanged. Both black schemas
        ' use a fixed mid-grey back colour rather than a constant.
        Select Case mvarCaller.ColorSchema
            Case ColorSchemaEnum.Office2007Blue
                Me.BackColor = SkinColorConstants.BackColor_Blue2007
                Me.ForeColor = SkinColorConstants.Blue_Control_ForeColor
            Case ColorSchemaEnum.Office2007Silver
                Me.ForeColor = SkinColorConstants.Silver_Control_ForeColor
                Me.BackColor = SkinColorConstants.BackColor_Silver2007
            Case ColorSchemaEnum.Office2007Black
                Me.BackColor = Color.FromArgb(128, 128, 128)
                Me.ForeColor = SkinColorConstants.Black_Control_ForeColor
            Case ColorSchemaEnum.Office2010Blue
                Me.ForeColor = SkinColorConstants.Blue_Control_ForeColor
                Me.BackColor = SkinColorConstants.BackColor_Blue2010
            Case ColorSchemaEnum.Office2010Silver
                Me.ForeColor = SkinColorConstants.Silver_Control_ForeColor
                Me.BackColor = SkinColorConstants.BackColor_Silver2010
            Case ColorSchemaEnum.Office2010Black
                Me.BackColor = Color.FromArgb(128, 128, 128)
                Me.ForeColor = SkinColorConstants.Black_Control_ForeColor
        End Select

    End Sub

    ''' <summary>
    ''' Draw Selected Node in Grey
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub PaintSelectedNode()

        ' With no selected node nothing is painted. With focus the node turns Gray, and without
        ' focus it takes the schema-dependent colour.
        If Not mvarSelectedNode Is Nothing Then
            Dim HasFocus As Boolean = Me.Focused
            If Not HasFocus Then
                mvarSelectedNode.BackColor = Cydalio.Common.Constants.SkinColorConstants.Item_Selected_NoFocus_BackColor(mvarCaller.ColorSchema)
            Else
                mvarSelectedNode.BackColor = Color.Gray
            End If
        End If

    End Sub

    Private Sub InitialiseSolutions()
        Dim mySolution As Solution
        Dim NewNode As TreeNode

        ' Clearing first means repeated calls rebuild the list instead of appending duplicate
        ' roots.
        Nodes.Clear()
        ' The splash screen's thread runs its own message loop meanwhile: nodes expanded here are laid out at EndUpdate, not scrolled one by one.
        Me.BeginUpdate()

        If Not mvarSolutionClient.Solutions Is Nothing Then
            Dim myEnum As System.Collections.Generic.List(Of Solution).Enumerator
            ' The cast requires Solutions to be a List(Of Solution). Any other collection type
            ' throws InvalidCastException here.
            myEnum = CType(mvarSolutionClient.Solutions, System.Collections.Generic.List(Of Solution)).GetEnumerator

            ' With 2 solutions every root expands, and with 3 none do. With 0 the loop body never
            ' runs.
            Dim ExpandDefault As Boolean = (mvarSolutionClient.Solutions.Count <= 2)

            Do While myEnum.MoveNext

                mySolution = CType(myEnum.Current, Solution)

                NewNode = Nodes.Add(mySolution.DisplayName)

                Call SetupSolutionObjectHandler(mySolution, NewNode)

                NewNode.ToolTipText = mySolution.DisplayLocation

                If ExpandDefault Then
                    ' Expands the node and any descendants present at this point.
                    NewNode.ExpandAll()
                End If

                ' The same image-list index is used for both the state image and the selected
                ' image.
                NewNode.StateImageIndex = 23
                NewNode.SelectedImageIndex = 23

            Loop

        End If

        Me.EndUpdate()
    End Sub
End Class
