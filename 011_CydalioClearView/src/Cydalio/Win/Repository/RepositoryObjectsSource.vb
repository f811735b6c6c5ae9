' A borderless tree view for a repository admin window that takes its colours from that window's
' colour scheme and starts with no nodes. The constructor sets fixed appearance values, stores the
' owning window, then runs InitialiseControlState. InitialiseControlState reads the colour scheme
' through the stored window, so the window must be set first. PowerPanelsRepository is read
' through the same window rather than held here.
Imports Cydalio.ClearView
Imports Cydalio.Common.Constants
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls

Imports PowerPanels.Repositories
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid


Namespace Global.Cydalio.Win.Repository
    Public Class RepositoryObjectsSource
        Inherits TreeView
        ''' <summary>
        ''' The owning window, set once in the constructor and read by both properties and by the
        ''' colour setup.
        ''' </summary>
        Private mvarRepositoryAdminWindow As RepositoryAdminWindow

        Public Sub New(ByVal MyRepositoryAdminWindow As Cydalio.Win.Repository.RepositoryAdminWindow)
            Me.BorderStyle = Windows.Forms.BorderStyle.None
            Me.Font = New Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)

            Me.ItemHeight = 18
            Me.ShowLines = False
            Me.ShowNodeToolTips = False

            ' This must come before InitialiseControlState, which reads the colour scheme through
            ' this field; a Nothing argument would fail there.
            mvarRepositoryAdminWindow = MyRepositoryAdminWindow

            InitialiseControlState()
        End Sub

        Private Sub InitialiseControlState()

            Dim ColorScheme As ColorSchemaEnum
            Dim SkinColor As System.Drawing.Color

            ColorScheme = Me.RepositoryAdminWindow.ColorSchema

            ' A scheme value with no matching Case leaves BackColor and ForeColor at their
            ' defaults.
            Select Case ColorScheme
                Case ColorSchemaEnum.ColorSchema_Blue
                    SkinColor = SkinColorConstants.BackColor_Blue2007

                    Me.BackColor = SkinColor
                    Me.ForeColor = SkinColorConstants.Blue_Control_ForeColor
                Case ColorSchemaEnum.ColorSchema_Silver
                    SkinColor = SkinColorConstants.BackColor_Silver2007

                    Me.ForeColor = SkinColorConstants.Silver_Control_ForeColor
                    Me.BackColor = SkinColor
                Case ColorSchemaEnum.ColorSchema_Black
                    ' The black schemes use a fixed mid-grey (128,128,128) background instead of a
                    ' SkinColorConstants value.
                    SkinColor = System.Drawing.Color.FromArgb(128, 128, 128)

                    Me.BackColor = SkinColor
                    Me.ForeColor = SkinColorConstants.Black_Control_ForeColor
                Case ColorSchemaEnum.ColorSchema_BlueVS2010
                    SkinColor = SkinColorConstants.BackColor_Blue2010

                    Me.ForeColor = SkinColorConstants.Blue_Control_ForeColor
                    Me.BackColor = SkinColor
                Case ColorSchemaEnum.ColorSchema_SilverVS2010
                    SkinColor = SkinColorConstants.BackColor_Silver2010

                    Me.ForeColor = SkinColorConstants.Silver_Control_ForeColor
                    Me.BackColor = SkinColor
                Case ColorSchemaEnum.ColorSchema_BlackVS2010
                    SkinColor = System.Drawing.Color.FromArgb(128, 128, 128)

                    Me.BackColor = SkinColor
                    Me.ForeColor = SkinColorConstants.Black_Control_ForeColor
            End Select

            ' BeginUpdate/EndUpdate stop the tree from repainting while its nodes are cleared.
            Me.BeginUpdate()
            Me.Nodes.Clear()

            Me.EndUpdate()
        End Sub

        Public ReadOnly Property RepositoryAdminWindow() As Cydalio.Win.Repository.RepositoryAdminWindow
            Get
                Return mvarRepositoryAdminWindow
            End Get
        End Property

        ''' <summary>
        ''' Each read goes to the owning window, so a different repository on the window shows up
        ''' here with no copy kept.
        ''' </summary>
        Public ReadOnly Property PowerPanelsRepository() As PowerPanelsRepository
            Get
                Return Me.RepositoryAdminWindow.PowerPanelsRepository
            End Get
        End Property


    End Class
End Namespace
