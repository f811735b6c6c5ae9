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
    Private WithEvents mvarSolutionClient As SolutionClient

    Private mvarSelectedNode As TreeNode
    Private PopupMenu As System.Windows.Forms.ContextMenuStrip
    Private mvarPPCopyObject As PPCopyObject
    Private mvarFindNode As TreeNode
    Private mvarCaller As IPowerPanel
#End Region

#Region " Class Constructor "
    ''' <summary>
    ''' Constructor receives reference IPowerPanel object as parameter
    ''' </summary>
    ''' <param name="MyCaller"></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef MyCaller As IPowerPanel)

        mvarCaller = MyCaller

        Me.BorderStyle = BorderStyle.None
        Me.Font = New Font("Trebuchet MS", 8, FontStyle.Regular, GraphicsUnit.Point)

        Me.ShowLineage = False

        Call SetupNodeEventHandlers()

        'Create Image List
        Call SetupImageLists()

        Me.LabelEdit = True

    End Sub
#End Region

    ''' <summary>
    ''' Initialise Control Values associated with Control Settings
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub InitialiseControlState()

        ' This replaces the font set in the constructor with the one from the control
        ' settings.
        Me.Font = CControlSettings(Me).Font

        ' The client is created here, not in the constructor. InitialiseSolutions reads
        ' mvarSolutionClient.SolutionList, so it fails with a null reference if it runs before
        ' this method.
        mvarSolutionClient = New SolutionClient

        ' PopupMenu stays Nothing until this method runs, so menu code must not run before it.
        PopupMenu = New System.Windows.Forms.ContextMenuStrip()
        Me.PopupMenu.Font = New System.Drawing.Font("Trebuchet MS", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)

        Call Me.PopulateSolutions()
    End Sub

    ''' <summary>
    ''' Adjust Manager Control according to Selected Colour Schema
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub AdjustColorSchema()

        ' Any scheme not listed here leaves the current colours unchanged. Both Black schemes
        ' use a fixed mid-grey background.
        Select Case ColorSchema(Me)
            Case ColorSchemaEnum.Office2007Blue
                Me.BackColor = Office2007Blue_BackColor
                Me.ForeColor = Blue_ForeColor
            Case ColorSchemaEnum.Office2007Silver
                Me.ForeColor = Silver_ForeColor
                Me.BackColor = Office2007Silver_BackColor
            Case ColorSchemaEnum.Office2007Black
                Me.BackColor = Color.FromArgb(128, 128, 128)
                Me.ForeColor = Black_ForeColor
            Case ColorSchemaEnum.Office2010Blue
                Me.ForeColor = Blue_ForeColor
                Me.BackColor = Office2010Blue_BackColor
            Case ColorSchemaEnum.Office2010Silver
                Me.ForeColor = Silver_ForeColor
                Me.BackColor = Office2010Silver_BackColor
            Case ColorSchemaEnum.Office2010Black
                Me.BackColor = Color.FromArgb(128, 128, 128)
                Me.ForeColor = Black_ForeColor
        End Select

    End Sub


End Class
