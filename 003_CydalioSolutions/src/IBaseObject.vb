''' <summary>
''' An item of a report file that the explorers list and edit: the report file itself and each of
''' its panels.
''' </summary>
Public Interface IBaseObject
    ReadOnly Property ID() As String
    ReadOnly Property Name() As String
    Property Description() As String
    Property Comments() As String
    Property Tag() As Object
    ReadOnly Property IsValid() As Boolean
    ''' <summary>
    ''' True when the item's tabs may be shown as active for inserting and updating.
    ''' </summary>
    ReadOnly Property AllowCascading() As Boolean
End Interface
