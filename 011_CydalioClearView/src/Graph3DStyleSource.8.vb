' Pairs a 3D chart style with a display name so the style can be offered as an option in an input
' panel, nested privately inside the user control.
Imports System.Drawing.Design
Imports Cydalio.Common
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports Cydalio.Win.Controls
Imports System.Net.Mail
Imports System.ComponentModel.Design
Imports Cydalio.Win.Controls.Design
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL

Partial Class Graph3DStyleSource
    Inherits System.Windows.Forms.UserControl

#Region "Color style selection"

    Private Class ComboItemStyle
        Inherits C1.Win.C1InputPanel.InputOption

        ''' <summary>
        ''' Text gets the name so the option shows it, while Tag holds the same style object as
        ''' Style, so code reading either one gets that style back.
        ''' </summary>
        Public Sub New(ByVal MyStyle As C1.Win.C1Chart3D.Style, ByVal MyDisplayName As String)
            mvarstyle = MyStyle
            mvarDisplayName = MyDisplayName
            Text = MyDisplayName
            Tag = MyStyle
        End Sub

        Private mvarstyle As C1.Win.C1Chart3D.Style
        Public ReadOnly Property Style() As C1.Win.C1Chart3D.Style
            Get
                Return mvarstyle
            End Get
        End Property

        Private mvarDisplayName As String
        Public ReadOnly Property DisplayName() As String
            Get
                Return mvarDisplayName
            End Get
        End Property

        ''' <summary>
        ''' Returns the name passed to the constructor rather than Text, so a later change to Text
        ''' does not change this result.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return mvarDisplayName
        End Function
    End Class
#End Region
End Class
