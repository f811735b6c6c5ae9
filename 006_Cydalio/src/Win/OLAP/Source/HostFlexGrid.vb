#Region "FlexGrid host"
Imports C1.Win.C1InputPanel
Imports C1.Win.C1FlexGrid
Imports System.ComponentModel

Namespace Win.OLAP.Source
    ''' <summary>
    ''' Class for hosting flexgrid in input panel
    ''' </summary>
    Public Class HostFlexGrid
        Inherits InputControlHost
        ''' <summary>
        ''' The host is built around a new, empty flexgrid: the designers create it with New, size
        ''' it and then read its grid through C1FlexGrid.
        ''' </summary>
        Public Sub New()
            MyBase.New(New C1FlexGrid())
        End Sub
        ''' <summary>
        ''' Gets the flexgrid in the <see cref="InputControlHost"></see>
        ''' </summary>
        Public ReadOnly Property C1FlexGrid() As C1FlexGrid
            Get
                ' Implicit conversion of the hosted control: the host must be built around a
                ' C1FlexGrid, otherwise reading this property throws InvalidCastException.
                Return Me.Control
            End Get
        End Property
    End Class
End Namespace
#End Region
