' Two private handlers, one for the PVSAvailable path and one for the PVSDefault path, relay a new
' data source and its type string to listeners of this dialog's OnNewDataSource event.
Imports C1.Win.C1Ribbon
Imports Cydalio.Solutions
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Common

Namespace Win.OLAP.Source
Partial Public Class DialogParameter
    Inherits C1RibbonForm
    Implements IColorSchema

#Region "Events management"
#End Region

#Region "Source parameter management"
    ''' <summary>
    ''' Relays both arguments as received, with no check, so a Nothing source or an empty type
    ''' string reaches listeners as is.
    ''' </summary>
    Private Sub OnPVSAvailable_NewDataSource(ByRef MyDataSource As DataSource, ByVal MyDataSourceType As String)
        RaiseEvent OnNewDataSource(MyDataSource, MyDataSourceType)
    End Sub

    ''' <summary>
    ''' Same relay for the PVSDefault path; both paths raise the same event with the same arguments,
    ''' so listeners cannot tell which one produced the source.
    ''' </summary>
    Private Sub OnPVSDefault_NewDataSource(ByRef MyDataSource As DataSource, ByVal MyDataSourceType As String)
        RaiseEvent OnNewDataSource(MyDataSource, MyDataSourceType)
    End Sub
#End Region
End Class
End Namespace
