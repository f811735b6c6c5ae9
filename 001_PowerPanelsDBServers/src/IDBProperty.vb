Imports System
''' <summary>
''' This interface is used to indetify the DBProperty object. This will contain all the metadata information of
''' a database object.
''' </summary>
Public Interface IDBProperty
    ''' <summary>
    ''' One named metadata entry whose untyped Value is paired with a Type.
    ''' </summary>
    Property Name() As String
    Property Value() As [Object]
    Property Type() As Type
End Interface
