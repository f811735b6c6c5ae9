' Describes one pivot query function that belongs to a function group, holding its syntax,
' comment, example and function type, and renders an HTML tooltip from them. Identity, display
' name and description come from the base object, whose parameterless constructor runs implicitly
' and generates the ID. The group and type are fixed at construction, while the text fields are
' filled in afterwards through their setters. QueryClient is reached through the stored group, so
' that group must not be Nothing when it is read.
Namespace Connectors.Olap
Public Class PivotQueryFunction
    Inherits PivotFunctionBaseObject

    Private mvarQueryFunctionGroup As PivotQueryFunctionGroup
    Private mvarFunctionType As FuntionTypeEnum
    Private mvarSyntax As String
    Private mvarComment As String
    Private mvarExample As String

    ''' <summary>
    ''' The group parameter is ByRef but only read, so the caller's variable is never reassigned
    ''' here.
    ''' </summary>
    Public Sub New(ByRef MyQueryFunctionGroup As PivotQueryFunctionGroup, ByVal MyFunctionType As FuntionTypeEnum)
        mvarQueryFunctionGroup = MyQueryFunctionGroup
        mvarFunctionType = MyFunctionType
    End Sub

    ''' <summary>
    ''' Returns the function object type.
    ''' </summary>
    Overrides ReadOnly Property Type() As FunctionObjectEnum
        Get
            Return FunctionObjectEnum.PivotFunction
        End Get
    End Property

    ''' <summary>
    ''' Gets the associated Query Pivot Function Group
    ''' </summary>
    ReadOnly Property QueryFunctionGroup() As PivotQueryFunctionGroup
        Get
            Return mvarQueryFunctionGroup
        End Get
    End Property

    ''' <summary>
    ''' Gets the Pivot Query Client object handler
    ''' </summary>
    ReadOnly Property QueryClient() As IPivotQueryFunctionClient
        Get
            ' Delegates to the group rather than keeping its own reference, so the function always
            ' reports whatever client its group currently holds.
            Return mvarQueryFunctionGroup.QueryClient
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the Function Syntax.
    ''' </summary>
    Property Syntax() As String
        Get
            ' Normalises a Nothing backing field to an empty string, so callers such as Tooltip
            ' never receive Nothing.
            If String.IsNullOrEmpty(mvarSyntax) Then
                mvarSyntax = String.Empty
            End If
            Return mvarSyntax
        End Get
        Set(ByVal value As String)
            mvarSyntax = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Function Syntax Comment.
    ''' </summary>
    Property Comment() As String
        Get
            ' Same Nothing-to-empty normalisation as Syntax; Comment is stored but not used by
            ' Tooltip.
            If String.IsNullOrEmpty(mvarComment) Then
                mvarComment = String.Empty
            End If
            Return mvarComment
        End Get
        Set(ByVal value As String)
            mvarComment = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Function Example.
    ''' </summary>
    Property Example() As String
        Get
            If String.IsNullOrEmpty(mvarExample) Then
                mvarExample = String.Empty
            End If
            Return mvarExample
        End Get
        Set(ByVal value As String)
            mvarExample = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the function type
    ''' </summary>
    ReadOnly Property FunctionType() As FuntionTypeEnum
        Get
            ' Has no setter, so the type passed to the constructor cannot change.
            Return mvarFunctionType
        End Get
    End Property

    ''' <summary>
    ''' Catalog Explorer like ToolTip
    ''' </summary>
    Overrides ReadOnly Property Tooltip() As String
        Get
            Dim Buffer As String = Nothing
            Dim HTMLCode As String = Nothing

            HTMLCode = String.Empty
            ' Header table: an empty first cell, then the display name in bold in the second cell.
            HTMLCode = _
                "<table>" & _
                    "<tr>" & _
                        "<td>" & _
                            "<parm></parm>" & _
                        "</td>" & _
                        "<td>" & _
                            "<b><parm>@Title</parm></b>" & _
                        "</td>" & _
                    "</tr>" & _
                "</table>"

            ' Replace swaps every occurrence of the placeholder, so the title appears once in the
            ' template and once in the output.
            HTMLCode = Replace(HTMLCode, "@Title", DisplayName)

            ' Each section is its own one-row table, built by filling a row template and appending
            ' it.
            HTMLCode = HTMLCode & "<table>"
            Buffer = "<tr><td><parm>@PropertyValue</parm></td></tr>"
            Buffer = Replace(Buffer, "@PropertyValue", Description)
            HTMLCode = HTMLCode & Buffer
            HTMLCode = HTMLCode & "</table>"

            ' Grey horizontal rules separate description from syntax and syntax from example.
            HTMLCode = HTMLCode & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"

            HTMLCode = HTMLCode & "<table>"
            Buffer = "<tr><td><b><parm>@PropertyValue</parm></b></td></tr>"
            Buffer = Replace(Buffer, "@PropertyValue", Syntax)
            HTMLCode = HTMLCode & Buffer
            HTMLCode = HTMLCode & "</table>"

            HTMLCode = HTMLCode & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"

            HTMLCode = HTMLCode & "<table>"
            Buffer = "<tr><td><b><parm>@PropertyValue</parm></b></td></tr>"
            ' Example is the last section; the final order is title, description, syntax, example.
            Buffer = Replace(Buffer, "@PropertyValue", Example)
            HTMLCode = HTMLCode & Buffer
            HTMLCode = HTMLCode & "</table>"

            Return HTMLCode

        End Get
    End Property
End Class
End Namespace
