' Declares a query placed in a workbook. It exposes its data source, its type, its usage mode and
' whether it is executing, together with operations to save, execute, cancel and refresh it. It
' also exposes its command text and its pivot parameters. A single parameter value is changed
' through ChangeValue, which returns a Boolean, and ExecuteParameters is a separate call.
' CanFireEvents is a settable flag, and ChangeDataSource takes a new DataSource.
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Connectors.Olap.Pivot
Imports Cydalio.OlapParser
Imports Cydalio.Common.Strings

Public Interface IQuery

    '*****************************************************************
    '' Workbook Properties
    '*****************************************************************

    ReadOnly Property QueryDataSource As DataSource
    ''' <summary>
    ''' QueryType is read-only while QueryUsageMode is settable, so one kind of query can be
    ''' switched between usage modes.
    ''' </summary>
    ReadOnly Property QueryType As QueryTypeEnum
    Property QueryUsageMode As QueryUsageMode
    ReadOnly Property IsExecuting As Boolean

    '*****************************************************************
    '' Workbook Methods
    '*****************************************************************

    Sub SaveQuery(ByVal MySource As Object, Optional ByVal MyIncludeAll As Boolean = True)
    Sub ExecuteQuery()
    Sub CancelQuery()
    Sub RefreshQuery()

    '*****************************************************************
    '' MDBQuery Properties
    '*****************************************************************

    ReadOnly Property CommandText As String
    ReadOnly Property PivotParameters() As PivotParameters

    '*****************************************************************
    '' MDBQuery Methods
    '*****************************************************************

#Region "IQueryParameters"

    ''' <summary>
    ''' The parameter is passed ByRef, so an implementation may replace the caller's parameter
    ''' reference as well as change its fields.
    ''' </summary>
    Function ChangeValue(ByRef MyPivotParameter As PivotParameter) As Boolean
    Sub ExecuteParameters()

#End Region

#Region "EventCapability"

    Property CanFireEvents() As Boolean

#End Region

#Region "ChangeDataSource"

    Sub ChangeDataSource(ByVal MyDataSource As DataSource)

#End Region

End Interface
