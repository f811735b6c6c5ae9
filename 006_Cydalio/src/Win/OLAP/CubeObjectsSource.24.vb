' Extends the Windows Forms TreeView and defines the callback signature for reporting that one of
' its properties, identified by a CubeObjectsSourceEnum value, has changed.
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1Chart
Imports Cydalio.Common.Constants
Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Win.OLAP.Forms

Namespace Win.OLAP
    Partial Public Class CubeObjectsSource
        Inherits System.Windows.Forms.TreeView

#Region "Properties"
#Region "Public Properties"
        ''' <summary>
        ''' Sender and data are passed ByRef, so a handler can replace the caller's references; the
        ''' property value is passed ByVal, so changes to it stay local.
        ''' </summary>
        Public Delegate Sub PropertyChangeHandler(ByRef MySender As CubeObjectsSource, ByVal MyProperty As CubeObjectsSourceEnum, ByRef MyData As Object)

#End Region
#Region "Private Properties"

#End Region
#End Region

#Region "Methods"
#Region "Constructors"


#End Region
#Region "Private Methods"
#Region "Event Handlers"
#End Region
#Region "Prepare Menu"
#End Region
#Region "Default Context Menu Events"
#End Region
#End Region
#Region "Friend Methods"
#End Region
#End Region
    End Class
End Namespace
