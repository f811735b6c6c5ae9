Imports Cydalio.Common.Strings

Namespace Connectors.Olap
''' <summary>
''' Common base for catalog entries. The constructor leaves every text field empty, and the ID is
''' assigned at creation.
''' </summary>
Public Class PivotFunctionBaseObject
    Implements IBaseFunctionObject

    Protected mvarID As String
    Protected mvarShortTooltip As String
    Protected mvarLongTooltip As String
    Protected mvarDisplayName As String
    Protected mvarName As String
    Protected mvarDescription As String

    ''' <summary>
    ''' Creates a new instance of a FunctionBase object.
    ''' </summary>
    Public Sub New()
        ' The ID is generated once per instance and has no setter, so it stays fixed for the
        ' object's lifetime.
        mvarID = GuidHelper.GetGUID(False, True)
        mvarShortTooltip = String.Empty
        mvarLongTooltip = String.Empty
        mvarDisplayName = String.Empty
        mvarName = String.Empty
        mvarDescription = String.Empty
    End Sub

    ''' <summary>
    ''' Returns the function object type.
    ''' </summary>
    Overridable ReadOnly Property Type() As FunctionObjectEnum Implements IBaseFunctionObject.Type
        Get
            Return FunctionObjectEnum.BaseObject
        End Get
    End Property

    ''' <summary>
    ''' Gets the unique system ID.
    ''' </summary>
    Overridable ReadOnly Property ID() As String Implements IBaseFunctionObject.ID
        Get
            Return mvarID
        End Get
    End Property

    ''' <summary>
    ''' ScreenTip short description of the function
    ''' </summary>
    Overridable ReadOnly Property ShortTooltip() As String
        Get
            ' Only the constructor assigns the tooltip fields here, so ShortTooltip and
            ' LongTooltip stay empty unless a subclass sets them.
            Return mvarShortTooltip
        End Get
    End Property

    ''' <summary>
    ''' ScreenTip detailed description of the function
    ''' </summary>
    Overridable ReadOnly Property LongTooltip() As String
        Get
            Return mvarLongTooltip
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the Function Display Name
    ''' </summary>
    Overridable Property DisplayName() As String Implements IBaseFunctionObject.DisplayName
        Get
            ' The setter accepts Nothing, so this getter turns a null back into an empty string
            ' and callers never receive Nothing.
            If String.IsNullOrEmpty(mvarDisplayName) Then
                mvarDisplayName = String.Empty
            End If
            Return mvarDisplayName
        End Get
        Set(ByVal value As String)
            mvarDisplayName = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Function Internal Name
    ''' </summary>
    Overridable Property Name() As String Implements IBaseFunctionObject.Name
        Get
            If String.IsNullOrEmpty(mvarName) Then
                mvarName = String.Empty
            End If
            Return mvarName
        End Get
        Set(ByVal value As String)
            mvarName = value
        End Set
    End Property

    ''' <summary>
    ''' Base Function Description
    ''' </summary>
    Overridable Property Description() As String Implements IBaseFunctionObject.Description
        Get
            If String.IsNullOrEmpty(mvarDescription) Then
                mvarDescription = String.Empty
            End If
            Return mvarDescription
        End Get
        Set(ByVal value As String)
            mvarDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Catalog Explorer like ToolTip
    ''' </summary>
    Overridable ReadOnly Property Tooltip() As String Implements IBaseFunctionObject.Tooltip
        Get
            ' The base object has no tooltip, and subclasses override this to build their HTML.
            Return String.Empty
        End Get
    End Property

End Class
End Namespace
