' A dialog form for creating or editing a pivot parameter, and the visual style it draws in. One
' constructor starts a new parameter from a query, and the other loads an existing PivotParameter
' for editing. The mvarFirstPass flag stays True while each constructor sets up the controls, and
' is cleared only at the end. ColorSchema converts between the application's colour enum and the
' ribbon form's VisualStyle.
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.Common.Constants

Namespace Win.OLAP.Source
Partial Public Class DialogParameter
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IColorSchema

#Region "Designer Events"

#End Region

#Region " CACHED/INTERNAL VARIABLES "

#End Region

#Region " SIGNALS TO HOST WHEN CHANGES MADE TO CONNECTION STATE "

#End Region

#Region " CONSTRUCTOR "

#Region "New"

    ''' <summary>
    ''' Opens the dialog for a new parameter: the controls start in their default state, mvarEdit is
    ''' False and mvarParamId is empty.
    ''' </summary>
    Sub New(ByRef MyQuery As IQuery, ByVal myColorSchema As ColorSchemaEnum)

        InitializeComponent()

        'Switch off form events
        mvarFirstPass = True

        'Set some preliminary properties
        Me.SetFormProperties()

        mvarQuery = MyQuery

        Call InitialiseControlState()

        'Default to edit = false
        mvarEdit = False

        mvarParamId = String.Empty

        'Turn form events on
        mvarFirstPass = False

        ' Keeps the dialog above other windows while it is open.
        Me.TopMost = True

        ' Applied after the form events are switched back on, through the property setter that
        ' picks the VisualStyle.
        ColorSchema = myColorSchema

    End Sub

    ''' <summary>
    ''' Opens the dialog to edit an existing parameter, taking its query and Id, filling the
    ''' controls from it and setting mvarEdit to True.
    ''' </summary>
    Sub New(ByRef MyPivotParameter As PivotParameter, ByVal myColorSchema As ColorSchemaEnum)

        InitializeComponent()

        'Switch off form events
        mvarFirstPass = True

        'Set some preliminary properties
        Me.SetFormProperties()

        mvarQuery = MyPivotParameter.Query

        mvarParamId = MyPivotParameter.Id

        'Initialise control state based on fields stored in the report
        Call InitialiseControlState(MyPivotParameter)

        mvarEdit = True

        'Turn form events on
        mvarFirstPass = False

        Me.TopMost = True

        ColorSchema = myColorSchema

    End Sub

#End Region

#End Region

#Region " PROPERTIES "

    Public Property ColorSchema() As ColorSchemaEnum Implements IColorSchema.ColorSchema
        Get
            ' Any style without a case here, such as other Office styles, reads back as Blue.
            Select Case Me.VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    Return ColorSchemaEnum.Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    Return ColorSchemaEnum.Silver
                Case C1.Win.C1Ribbon.VisualStyle.Custom
                    Return ColorSchemaEnum.Custom
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    Return ColorSchemaEnum.Blue2010
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    Return ColorSchemaEnum.Silver2010
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    Return ColorSchemaEnum.Black
                Case Else
                    Return ColorSchemaEnum.Blue
            End Select
        End Get
        Set(ByVal MyValue As ColorSchemaEnum)
            ' An enum value without a case leaves the current VisualStyle unchanged.
            Select Case MyValue
                Case ColorSchemaEnum.Blue
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                Case ColorSchemaEnum.Silver
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                Case ColorSchemaEnum.Custom
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Custom
                Case ColorSchemaEnum.Blue2010
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                Case ColorSchemaEnum.Silver2010
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                Case ColorSchemaEnum.Black
                    Me.VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
            End Select
        End Set
    End Property

#End Region

End Class
End Namespace
