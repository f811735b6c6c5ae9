''' <summary>
''' The main interface required for any CP application.
''' </summary>
Public Interface ICPServer
    ''' <summary>
    ''' The name of the database server
    ''' </summary>
    ReadOnly Property ServerName() As String

    ''' <summary>
    ''' The name of the database where the CP tables are present
    ''' </summary>
    ReadOnly Property DatabaseName() As String

    ''' <summary>
    ''' The UserName given to the Cares Planner to connect to the database for performing all the functions.
    ''' </summary>
    ReadOnly Property UserName() As String

    ''' <summary>
    ''' The password given to the Cares Planner database user.
    ''' </summary>
    ReadOnly Property Password() As String

    ''' <summary>
    ''' The Planner User of the CP has to register the server first in order to store the connection details
    ''' which will be used by the common components to connect to the server.
    ''' </summary>
    ReadOnly Property UserRegistered() As Boolean

    ''' <summary>
    ''' The connection string generated from the server, database, username and password and it can be used to connect to the 
    ''' database using ADO.NET.
    ''' </summary>
    ReadOnly Property ConnectionString() As String

    ''' <summary>
    '''  Whether the Database authentication is done by using the integrated security(Windows Domain) 
    ''' </summary>
    ReadOnly Property LogonMode() As UserLogonMode

    ''' <summary>
    ''' Test the connection with the database using the ConnectionString and return the status.
    ''' </summary>
    Function TestDBConnection() As Boolean

End Interface
