' Wraps a chart Style with its display name as an input-panel option, so a list shows the name
' while the option still carries the style object.
Imports C1.Win.C1Chart
Imports C1.Win.C1InputPanel

Partial Public Class GraphStyleSource2
    Inherits System.Windows.Forms.UserControl

#Region " Style Functions "

    Private Class ComboItemStyle
        Inherits C1.Win.C1InputPanel.InputOption

        Private mvarstyle As Object
        Private mvarDisplayName As Object

        ''' <summary>
        ''' The name becomes the visible Text and the style goes into Tag, so either the Tag or the
        ''' Style property returns the chosen style.
        ''' </summary>
        Public Sub New(ByVal MyStyle As Style, ByVal MyDisplayName As String)
            MyBase.New()

            mvarstyle = MyStyle
            mvarDisplayName = MyDisplayName
            Me.Text = MyDisplayName
            Me.Tag = MyStyle
        End Sub

        Public ReadOnly Property Style() As Style
            Get
                Return CType(mvarstyle, Style)
            End Get
        End Property

        Public ReadOnly Property DisplayName() As String
            Get
                Return CType(mvarDisplayName, String)
            End Get
        End Property

        ''' <summary>
        ''' Returns the display name, so code that calls ToString shows the same text as the option.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return CStr(mvarDisplayName)
        End Function
    End Class

#End Region

End Class
