''' <summary>
''' Shows a splash window with an icon loaded from an embedded resource, then closes it once
''' HideSplash becomes true; OnTick polls that flag, and the property locks on the form so another
''' thread can set it safely.
''' </summary>
Public Class SplashForm

    Public Sub New()
        MyBase.New()
        m_HideSplash = False
        InitializeComponent()
        Dim str As System.IO.Stream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("PowerPanels24.ico")
        Dim ico As Icon = New Icon(str)
        If Not ico Is Nothing Then Me.Icon = ico
    End Sub

    Private Sub OnTick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.HideSplash Then
            ' Stop the timer before closing so no further ticks reach a closed form.
            m_Timer.Enabled = False
            Me.Close()
        End If

    End Sub

    Private m_HideSplash As Boolean

    Public Property HideSplash() As Boolean
        Get
            SyncLock Me
                Return m_HideSplash
            End SyncLock
        End Get
        Set(ByVal Value As Boolean)
            SyncLock Me
                m_HideSplash = Value
            End SyncLock
        End Set
    End Property
End Class
