    ''' <summary>
    ''' Carries the old and new scroll positions for a position-change notification. Delta subtracts
    ''' the new value from the old one, so a move from 10 to 30 reports -20 and a move back reports
    ''' a positive value.
    ''' </summary>
    Public Class ScrollPositionChangedEventArgs
        Inherits EventArgs

        Private m_NewValue As Integer
        Private m_OldValue As Integer

        Sub New(ByVal newValue As Integer, ByVal oldValue As Integer)
            MyBase.New()
            m_NewValue = newValue
            m_OldValue = oldValue
        End Sub


        Public ReadOnly Property NewValue() As Integer
            Get
                Return m_NewValue
            End Get
        End Property

        Public ReadOnly Property OldValue() As Integer
            Get
                Return m_OldValue
            End Get
        End Property

        Public ReadOnly Property Delta() As Integer
            Get
                Return m_OldValue - m_NewValue
            End Get
        End Property

    End Class
