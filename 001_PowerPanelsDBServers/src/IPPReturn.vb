Imports System
Imports System.Data

Imports Cydalio.Common.ErrorInfo
''' <summary>
''' This is the common object for any type of DB functions executed like the 
''' SQL executions, Stored Procedure calls and Function calls.
''' </summary>
Public Interface IPPReturn
    ''' <summary>
    ''' The DataSet can be returned from the functions. This holds the data.
    ''' </summary>
    ReadOnly Property DataSet() As DataSet
    ''' <summary>
    ''' Read-only like DataSet, so only the implementation supplies the returned table.
    ''' </summary>
    ReadOnly Property DataTable() As DataTable

    Property Parameters() As PPParameters


    Property ParameterCount() As Integer

    Property RecordsAffected() As Integer




    ''' <summary>
    ''' Extra information can be returned from the categories. Based on the
    ''' Object type, the output type can be determined.
    ''' </summary>
    Property ExtraData() As [Object]


    ''' <summary>
    ''' Read-only, so the implementation decides whether any data came back.
    ''' </summary>
    ReadOnly Property IsDataAvailable() As Boolean


    Property IsSucess() As Boolean

    ''' <summary>
    ''' Uses the shared ApplicationError type to carry failure details.
    ''' </summary>
    Property LastError() As ApplicationError

End Interface
