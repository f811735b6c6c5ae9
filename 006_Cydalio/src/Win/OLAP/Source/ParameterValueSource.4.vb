' Declares two event delegate types for ParameterValueSource and a private ComboItem class that
' pairs an arbitrary tag object with a display string, so a list control can show the string while
' code reads back the tag.
Imports System.Math

Imports C1.Win.C1Command
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Input
Imports C1.Win.C1Ribbon

Imports C1.Win.C1FlexGrid

Imports Cydalio.Common

Imports Cydalio.Solutions

Imports Cydalio.OlapServer
Imports Cydalio.Connectors.Olap

Namespace Win.OLAP.Source
Partial Public Class ParameterValueSource
    Inherits System.Windows.Forms.UserControl
#Region "EVENTDECLARE"
    ''' <summary>
    ''' The data source is passed ByRef, so a handler may replace the instance the raiser holds.
    ''' </summary>
    Public Delegate Sub OnNewDataSourceEventHandler(ByRef MyDataSource As DataSource, ByVal MyDataSourceType As String)

    Public Delegate Sub ButtonStatusChangedEventHandler()
#End Region
#Region "CLASS"
    Private Class ComboItem
        Private mvarTag As Object = Nothing
        Private mvarLocalString As Object = ""

        Public Sub New(ByVal tagString As Object, ByVal localString As String)
            mvarTag = tagString
            mvarLocalString = localString
        End Sub

        Public Property Tag() As Object
            Get
                Tag = mvarTag
            End Get
            Set(ByVal Value As Object)
                mvarTag = Value
            End Set
        End Property

        Public Property LocalName() As String
            Get
                LocalName = mvarLocalString
            End Get
            Set(ByVal Value As String)
                mvarLocalString = Value
            End Set
        End Property

        ''' <summary>
        ''' Combo and list controls display an item's ToString text, so each entry shows its local
        ''' string while its Tag stays hidden.
        ''' </summary>
        Public Overrides Function ToString() As String
            ToString = mvarLocalString
        End Function
    End Class

#End Region

End Class
End Namespace
