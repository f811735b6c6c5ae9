' Shows a splash image in a modal dialog on its own thread while the caller's thread keeps
' working. The constructor starts that thread, which builds the form and blocks in ShowDialog.
' Close waits until the form exists, sets its HideSplash flag, and joins the thread once a timer
' tick sees the flag and closes the form.
Imports System.Reflection
Imports System.IO

Public Class SplashScreen

    Dim mvarSplashImage As Bitmap
    Dim mvarSplashForm As FormSplashScreen
    Dim mvarWorkerThread As Threading.Thread


    Private Class FormSplashScreen
        Public Sub New(ByVal SplashImage As Bitmap)
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()
            Me.m_SplashPictureBox.Image = SplashImage

            Dim LoadingAssembly As Assembly = Assembly.GetExecutingAssembly()
            Dim IcoStream As Stream = LoadingAssembly.GetManifestResourceStream("PowerPanels24.ico")
            Dim ResourceIcon As Icon = New Icon(IcoStream)
            If ResourceIcon IsNot Nothing Then Me.Icon = ResourceIcon

            'Add any initialization after the InitializeComponent() call

        End Sub

        ''' <summary>
        ''' Closing is done here, on the form's own thread, rather than from the caller's thread.
        ''' </summary>
        Private Sub OnTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_Timer.Tick
            If Me.HideSplash Then
                Me.m_Timer.Enabled = False
                Me.Close()
            End If
        End Sub


        Private m_HideSplash As Boolean = False

        Public Property [HideSplash]() As Boolean
            Get
                ' The flag is written by the caller's thread and read by the dialog's thread, so
                ' both sides lock the form.
                SyncLock Me
                    Return Me.m_HideSplash
                End SyncLock
            End Get
            Set(ByVal Value As Boolean)
                SyncLock Me
                    Me.m_HideSplash = Value
                End SyncLock
            End Set
        End Property

    End Class

    Public Sub New(ByVal MySplashImage As Bitmap)
        mvarSplashImage = MySplashImage
        mvarWorkerThread = New Threading.Thread(AddressOf Show)
        ' Windows Forms dialogs need a single-threaded apartment.
        mvarWorkerThread.SetApartmentState(Threading.ApartmentState.STA)
        mvarWorkerThread.Start()
    End Sub


    Public Sub Show()
        'modify the following line according to your application's 
        'MainForm class name
        mvarSplashForm = New FormSplashScreen(mvarSplashImage)
        mvarSplashForm.ShowDialog()
    End Sub


    Public Sub Close()
        'hide the splash form and wait for the thread to terminate
        Do While mvarSplashForm Is Nothing AndAlso mvarWorkerThread.IsAlive
            Threading.Thread.Sleep(10)
        Loop
        If mvarSplashForm IsNot Nothing Then mvarSplashForm.HideSplash = True
        ' Returns only after ShowDialog ends, on the first tick after the flag is set.
        mvarWorkerThread.Join()
    End Sub

End Class
