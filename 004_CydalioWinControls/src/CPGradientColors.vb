' Holds ten System.Drawing.Color values in five pairs (inside top, inside bottom, fill top, fill
' bottom, border), each read and written through a plain property with no checks. A caller either
' uses the parameterless constructor, which leaves every color as Color.Empty, and assigns
' properties afterwards, or passes all ten colors at once. Dispose resets every color to
' Color.Empty on its first call and records that it ran; the properties never read that record, so
' they still work after disposal.
Option Strict On
Option Explicit On

Public Class CPGradientColors
    Implements IDisposable
    ''' <summary>
    ''' Backing fields for the properties of the same names; each is Color.Empty unless the
    ''' ten-argument constructor or a setter supplies a value.
    ''' </summary>
    Private mvarInsideTop1 As Color
    Private mvarInsideTop2 As Color
    Private mvarInsideBottom1 As Color
    Private mvarInsideBottom2 As Color
    Private mvarFillTop1 As Color
    Private mvarFillTop2 As Color
    Private mvarFillBottom1 As Color
    Private mvarFillBottom2 As Color
    Private mvarBorder1 As Color
    Private mvarBorder2 As Color

    ''' <summary>
    ''' Becomes True after the first Dispose(Boolean) call, so any later call skips the reset.
    ''' </summary>
    Dim disposedValue As Boolean

    Public Sub New()
        'Set all to empty so  you can do
        'a.InsideTop1 = Nothing if it has not been set

        MyBase.New()
        ' Color.Empty lets a caller test IsEmpty to tell an unset slot from a chosen color, since
        ' even Color.Black or a fully transparent color is not Empty.
        mvarInsideTop1 = Color.Empty
        mvarInsideTop2 = Color.Empty
        mvarInsideBottom1 = Color.Empty
        mvarInsideBottom2 = Color.Empty
        mvarFillTop1 = Color.Empty
        mvarFillTop2 = Color.Empty
        mvarFillBottom1 = Color.Empty
        mvarFillBottom2 = Color.Empty
        mvarBorder1 = Color.Empty
        mvarBorder2 = Color.Empty

        disposedValue = False
    End Sub

    ''' <summary>
    ''' Arguments are taken in property order and stored unchanged; passing Color.Empty for any of
    ''' them leaves that slot unset, the same as the parameterless constructor.
    ''' </summary>
    Public Sub New(ByVal MyInsideTop1 As Color, ByVal MyInsideTop2 As Color, ByVal MyInsideBottom1 As Color, ByVal MyInsideBottom2 As Color, ByVal MyFillTop1 As Color, ByVal MyFillTop2 As Color, ByVal MyFillBottom1 As Color, ByVal MyFillBottom2 As Color, ByVal MyBorder1 As Color, ByVal MyBorder2 As Color)
        MyBase.New()
        mvarInsideTop1 = MyInsideTop1
        mvarInsideBottom1 = MyInsideBottom1
        mvarInsideTop2 = MyInsideTop2
        mvarInsideBottom2 = MyInsideBottom2
        mvarFillTop1 = MyFillTop1
        mvarFillTop2 = MyFillTop2
        mvarFillBottom1 = MyFillBottom1
        mvarFillBottom2 = MyFillBottom2
        mvarBorder1 = MyBorder1
        mvarBorder2 = MyBorder2

        disposedValue = False
    End Sub
    ''' <summary>
    ''' Each property reads and writes its field directly; assigning Color.Empty returns the slot to
    ''' its unset state.
    ''' </summary>
    Public Property InsideTop1() As System.Drawing.Color
        Get
            Return mvarInsideTop1
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarInsideTop1 = value
        End Set
    End Property
    Public Property InsideTop2() As System.Drawing.Color
        Get
            Return mvarInsideTop2
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarInsideTop2 = value
        End Set
    End Property
    Public Property InsideBottom1() As System.Drawing.Color
        Get
            Return mvarInsideBottom1
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarInsideBottom1 = value
        End Set
    End Property
    Public Property InsideBottom2() As System.Drawing.Color
        Get
            Return mvarInsideBottom2
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarInsideBottom2 = value
        End Set
    End Property
    Public Property FillTop1() As System.Drawing.Color
        Get
            Return mvarFillTop1
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarFillTop1 = value
        End Set
    End Property
    Public Property FillTop2() As System.Drawing.Color
        Get
            Return mvarFillTop2
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarFillTop2 = value
        End Set
    End Property
    Public Property FillBottom1() As System.Drawing.Color
        Get
            Return mvarFillBottom1
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarFillBottom1 = value
        End Set
    End Property
    Public Property FillBottom2() As System.Drawing.Color
        Get
            Return mvarFillBottom2
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarFillBottom2 = value
        End Set
    End Property
    Public Property Border1() As System.Drawing.Color
        Get
            Return mvarBorder1
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarBorder1 = value
        End Set
    End Property
    Public Property Border2() As System.Drawing.Color
        Get
            Return mvarBorder2
        End Get
        Set(ByVal value As System.Drawing.Color)
            mvarBorder2 = value
        End Set
    End Property

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' A repeated Dispose call falls through to the flag assignment and changes no colors.
        If Not Me.disposedValue Then
            ' Only the disposing = True path, the one Dispose() takes, clears the colors.
            If disposing Then
                Try
                    mvarInsideTop1 = Color.Empty
                    mvarInsideTop2 = Color.Empty
                    mvarInsideBottom2 = Color.Empty
                    mvarBorder2 = Color.Empty
                    mvarInsideBottom1 = Color.Empty
                    mvarFillBottom1 = Color.Empty
                    mvarFillBottom2 = Color.Empty
                    mvarFillTop1 = Color.Empty
                    mvarFillTop2 = Color.Empty
                    mvarBorder1 = Color.Empty
                Catch ex As Exception
                End Try
            End If
        End If
        ' Set even when disposing is False, so a later Dispose() call would not clear the colors.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' Tells the garbage collector not to run a finalizer for this object, since Dispose(True)
        ' has already run.
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class 'CPGradientColors
