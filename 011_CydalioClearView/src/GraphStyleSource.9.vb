' Wraps a C1Chart Style in an input-panel option that displays a chosen name and hands the style
' back through its Tag and Style property.
Partial Class GraphStyleSource
    Inherits System.Windows.Forms.UserControl

    Partial Private Class ComboItemStyle
        Inherits C1.Win.C1InputPanel.InputOption

        Public Sub New(ByVal MyStyle As C1.Win.C1Chart.Style, ByVal MyDisplayName As String)
            MyBase.New()

            mvarstyle = MyStyle
            mvarDisplayName = MyDisplayName
            ' Text shows the name; Tag holds the same Style object that Style returns.
            Me.Text = MyDisplayName
            Me.Tag = MyStyle
        End Sub

        Public ReadOnly Property Style() As C1.Win.C1Chart.Style
            Get
                Return CType(mvarstyle, C1.Win.C1Chart.Style)
            End Get
        End Property

        Public ReadOnly Property DisplayName() As String
            Get
                Return CType(mvarDisplayName, String)
            End Get
        End Property

        Public Overrides Function ToString() As String
            ' Gives the same name as Text when the option is turned into a string.
            Return CType(mvarDisplayName, String)
        End Function
    End Class
End Class
