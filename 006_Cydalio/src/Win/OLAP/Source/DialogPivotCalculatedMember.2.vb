' Maps the form's visual style to and from a shared color-scheme enum, and exposes read-only
' properties for the selected MDX text, a hierarchy and a confirmation flag. The getter picks the
' enum by style name, while the setter picks the style by the enum's integer value. Apart from
' SelectedMdx turning an empty value into String.Empty, these properties only report state and
' never change it.
#Region "   Imports   "

Imports System.ComponentModel
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports C1.Win.C1InputPanel
Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1Input
Imports Cydalio.Connectors.Sql
Imports Cydalio.Win.Controls.Export
Imports Cydalio.Chart
Imports Cydalio.Solutions
Imports Cydalio.Common.Errors

#End Region

Namespace Win.OLAP.Source

    Partial Public Class DialogPivotCalculatedMember
        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements Cydalio.Common.IColorSchema, Cydalio.Common.ISuperToolTip

#Region "   Constants   "
#End Region

#Region "   Variables   "

#End Region

#Region "   Constructors   "


#End Region

#Region "   Properties   "

#Region "   Color Schema   "

        ''' <summary>
        ''' In a round trip, setting a value whose integer is 4 selects Office2010Silver, and
        ''' reading it back then goes through the Office2010Silver case and returns
        ''' ColorSchemaEnum.Office2010Silver.
        ''' </summary>
        Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
            Get
                ' Any visual style not listed reports Office2007Black.
                Select Case Me.VisualStyle
                    Case VisualStyle.Office2007Blue
                        Return ColorSchemaEnum.Office2007Blue
                    Case VisualStyle.Office2007Black
                        Return ColorSchemaEnum.Office2007Black
                    Case VisualStyle.Office2007Silver
                        Return ColorSchemaEnum.Office2007Silver
                    Case VisualStyle.Office2010Blue
                        Return ColorSchemaEnum.Office2010Blue
                    Case VisualStyle.Office2010Black
                        Return ColorSchemaEnum.Office2010Black
                    Case VisualStyle.Office2010Silver
                        Return ColorSchemaEnum.Office2010Silver
                    Case Else
                        Return ColorSchemaEnum.Office2007Black
                End Select
            End Get
            Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
                ' This relies on the integer values of ColorSchemaEnum: 0 to 2 are the Office 2007
                ' black, silver and blue styles, and 3 to 5 are the Office 2010 ones. Any other
                ' value leaves the style and back color unchanged.
                Select Case CInt(MyValue)
                    ' For example, CInt(MyValue) = 2 applies Office2007Blue, and a value of 7
                    ' matches no case, so the form keeps its current style.
                    Case 0
                        Me.VisualStyle = VisualStyle.Office2007Black
                    Case 1
                        Me.VisualStyle = VisualStyle.Office2007Silver
                    Case 2
                        Me.VisualStyle = VisualStyle.Office2007Blue
                    Case 3
                        Me.VisualStyle = VisualStyle.Office2010Black
                    Case 4
                        Me.VisualStyle = VisualStyle.Office2010Silver
                    Case 5
                        Me.VisualStyle = VisualStyle.Office2010Blue
                End Select
            End Set

        End Property

#End Region

        ''' <summary>
        ''' Reading this property has a side effect: when the field is Nothing or empty, the getter
        ''' stores String.Empty in it, so later code that reads the field directly finds an empty
        ''' string rather than Nothing.
        ''' </summary>
        Public ReadOnly Property SelectedMdx() As String
            Get
                ' Callers always get a string, never Nothing.
                If String.IsNullOrEmpty(mvarSelectedMdx) Then
                    mvarSelectedMdx = String.Empty
                End If
                Return mvarSelectedMdx

            End Get

        End Property

        ''' <summary>
        ''' The stored object is returned as-is, with none of the normalizing that SelectedMdx does.
        ''' </summary>
        Public ReadOnly Property Hierarchy() As Cydalio.Connectors.Olap.Hierarchy
            Get
                Return mvarHierarchy

            End Get

        End Property

        ''' <summary>
        ''' The flag is reported exactly as stored, and nothing in these members sets it.
        ''' </summary>
        Public ReadOnly Property DialogOk() As Boolean
            Get
                Return mvarDialogOk

            End Get

        End Property

#End Region

#Region "   Methods   "

#End Region

#Region "   Events Methods   "

#End Region

    End Class

End Namespace
