' Wraps a free MDX expression as a member of a given hierarchy, so it can stand where a named
' member would. The expression doubles as the unique name: UniqueName and Mdx read and write the
' same field, and Mdx turns a missing value into an empty string. The caption and the HTML tooltip
' are derived from the hierarchy caption and the expression on each read.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Constants

Namespace Connectors.Olap

    Public Class CVMdxMember
        Inherits BaseObject

        Private mvarMdx As String
        Private mvarHierarchy As Hierarchy

        ''' <summary>The member of the hierarchy that the MDX expression gives.</summary>
        Public Sub New(ByVal MyHierarchy As Hierarchy, ByVal MyMdx As String)
            mvarHierarchy = MyHierarchy
            mvarMdx = MyMdx
        End Sub

        Public ReadOnly Property Hierarchy As Hierarchy
            Get
                Return mvarHierarchy
            End Get
        End Property

        Public Overloads Overrides Property Caption As String
            Get
                ' Reads the hierarchy's caption, so a value assigned through the setter goes to
                ' the base class and is not what this getter returns.
                Return Hierarchy.Caption & ", MDX"
            End Get
            Set(ByVal value As String)
                MyBase.Caption = value
            End Set
        End Property

        Public Overloads Overrides Property UniqueName As String
            Get
                ' Going through Mdx means a null expression comes back as an empty string.
                Return Mdx
            End Get
            Set(ByVal value As String)
                mvarMdx = value
            End Set
        End Property

        Public Property Mdx As String
            Get
                ' Nothing is replaced by an empty string and kept, so later reads and string calls
                ' on the result never see Nothing.
                If String.IsNullOrEmpty(mvarMdx) Then
                    mvarMdx = String.Empty
                End If
                Return mvarMdx
            End Get
            Set(ByVal value As String)
                mvarMdx = value
            End Set
        End Property

        Public Overrides ReadOnly Property ObjectType As ObjectTypeEnum
            Get
                Return ObjectTypeEnum.CVMdxMember
            End Get
        End Property

        Public Overloads Overrides ReadOnly Property ShortTooltip As String
            Get
                Dim myexpression As String
                Dim mytooltip As String
                Dim myfilterrow As String
                Dim mymorethan500 As Boolean
                With Me
                    mytooltip = String.Empty
                    mytooltip = "<table><tr><td><parm></parm></td><td><b><parm>@Title</parm></b></td></tr></table>"
                    ' The title is this member's Caption, which is the hierarchy caption followed
                    ' by ", MDX".
                    mytooltip = Replace(mytooltip, "@Title", .Caption)
                    mytooltip &= "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
                    mytooltip &= "<table>"
                    myfilterrow = "<tr><td><parm>Expression</parm></td></tr>"
                    mytooltip &= myfilterrow
                    myexpression = CommonRoutines.OptimizeMdxCommand(.UniqueName)
                    ' Commas become line breaks so each argument of the expression shows on its
                    ' own line.
                    myexpression = Replace(myexpression, ",", ",<br/>")
                    myfilterrow = "<tr><td><b><parm>@Expression</parm></b></td><td></tr>"
                    ' The length is measured after the breaks are inserted, so each comma adds
                    ' five characters; for example, an expression of 480 characters with 10 commas
                    ' becomes 530 and is cut.
                    mymorethan500 = myexpression.Length > 500
                    If mymorethan500 Then
                        ' A "<br/>" that the cut would split is left out whole.
                        myfilterrow = Replace(myfilterrow, "@Expression", myexpression.CutBeforeTag(500) & "...")
                    Else
                        myfilterrow = Replace(myfilterrow, "@Expression", myexpression)
                    End If
                    mytooltip &= myfilterrow
                    mytooltip &= "</table>"
                    Return mytooltip
                End With
            End Get
        End Property
    End Class

End Namespace
