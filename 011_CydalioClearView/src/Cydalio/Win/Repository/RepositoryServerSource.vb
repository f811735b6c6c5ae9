' Shows a repository admin window's server source as a borderless tree view styled to match that
' window. The constructor stores the owning window, sets the font and row layout, then calls
' InitialiseControlState. That method reads the window's colour schema to choose the back and fore
' colours and leaves the tree with no nodes. PowerPanelsRepository reads straight through to the
' owning window.
Imports Cydalio.ClearView
Imports Cydalio.Common.Constants

Namespace Global.Cydalio.Win.Repository
    Public Class RepositoryServerSource
        Inherits TreeView

#Region " Events Declarations "

#End Region

#Region " Private Variables Declarations "
        ''' <summary>
        ''' The owning window, set once in the constructor; both properties and the colour setup
        ''' read through it.
        ''' </summary>
        Private mvarRepositoryAdminWindow As RepositoryAdminWindow
#End Region

#Region " Public Properties Declarations "
        Public ReadOnly Property RepositoryAdminWindow() As RepositoryAdminWindow
            Get
                Return mvarRepositoryAdminWindow
            End Get
        End Property
        Public ReadOnly Property PowerPanelsRepository() As PowerPanels.Repositories.PowerPanelsRepository
            Get
                ' Read on every call, so it follows whatever repository the owning window holds at
                ' that moment.
                Return Me.RepositoryAdminWindow.PowerPanelsRepository
            End Get
        End Property
#End Region

#Region " Public Methods Declarations "

#End Region

#Region " Private Methods Declarations "

#End Region

#Region " Constructor / Destructor Procedures Declarations "

        Public Sub New(ByVal MyRepositoryAdminWindow As RepositoryAdminWindow)
            MyBase.New()

            Me.BorderStyle = BorderStyle.None

            Me.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)

            Me.ItemHeight = 18
            Me.ShowLines = False
            Me.ShowNodeToolTips = False
            ' This must be assigned before InitialiseControlState runs, because that method reads
            ' ColorSchema through it.
            Me.mvarRepositoryAdminWindow = MyRepositoryAdminWindow

            InitialiseControlState()

        End Sub

        Private Sub InitialiseControlState()
            Dim MyException As Exception
            Try
                Dim MyColorSchema As Integer
                ' The schema is compared as a plain integer; a value outside 0 to 5 matches no
                ' case and keeps the inherited colours.
                MyColorSchema = CInt(Me.RepositoryAdminWindow.ColorSchema)

                Select Case MyColorSchema
                    Case 0
                        Me.BackColor = SkinColorConstants.BackColor_Blue2007
                        Me.ForeColor = SkinColorConstants.Blue_Control_ForeColor
                    Case 1
                        Me.ForeColor = SkinColorConstants.Silver_Control_ForeColor
                        Me.BackColor = SkinColorConstants.BackColor_Silver2007
                    Case 2
                        ' Schemas 2 and 5 share this grey background of RGB 128,128,128.
                        Me.BackColor = Color.FromArgb(128, 128, 128)
                        Me.ForeColor = SkinColorConstants.Black_Control_ForeColor
                    Case 3
                        Me.ForeColor = SkinColorConstants.Blue_Control_ForeColor
                        Me.BackColor = SkinColorConstants.BackColor_Blue2010
                    Case 4
                        Me.ForeColor = SkinColorConstants.Silver_Control_ForeColor
                        Me.BackColor = SkinColorConstants.BackColor_Silver2010
                    Case 5
                        Me.BackColor = Color.FromArgb(128, 128, 128)
                        Me.ForeColor = SkinColorConstants.Black_Control_ForeColor
                End Select
                ' BeginUpdate and EndUpdate bracket the clear so the tree repaints once.
                Me.BeginUpdate()
                Me.Nodes.Clear()


                Me.EndUpdate()

            Catch ex As Exception
                ' The exception is only held in this local, so a failure partway keeps any colours
                ' already set and construction still finishes.
                MyException = ex
            End Try
        End Sub

#End Region

    End Class
End Namespace
