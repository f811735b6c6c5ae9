' Reports whether the dialog was confirmed, converts between the shared color-schema enumeration
' and the ribbon form's VisualStyle, and prepares the dialog for one pivot parameter. The
' constructor stores the parameter, applies the requested schema through ColorSchema, and readies
' the text boxes and list view.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1SuperTooltip
Imports Solutions.AccessControl
Imports Solutions.OlapFrameworkXML

Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.DatabaseManagement
Imports Cydalio.Common.GlobalFunctions
Imports Cydalio.Common.IniFile
Imports Cydalio.OlapServer
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.ActiveXControls
Imports Cydalio.Win.Controls.Dialogs

Namespace Win.OLAP.Source
Partial Public Class DialogParameterCurrentValue
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.IColorSchema

#Region "Member Variables"


#End Region

    ''' <summary>
    ''' Returns mvarDialogOk as last set elsewhere in the class.
    ''' </summary>
    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    Public Property ColorSchema() As Cydalio.Common.Constants.ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            Dim Result As Cydalio.Common.Constants.ColorSchemaEnum
            ' Getter and setter are inverses for values 0 to 5. For example, schema 3 is stored as
            ' VisualStyle 4 and reads back as 3. Any other VisualStyle reads as schema 0.
            Select Case CInt(Me.VisualStyle)
                Case 0
                    Result = CType(2, Cydalio.Common.Constants.ColorSchemaEnum)
                Case 1
                    Result = CType(0, Cydalio.Common.Constants.ColorSchemaEnum)
                Case 2
                    Result = CType(1, Cydalio.Common.Constants.ColorSchemaEnum)
                Case 3
                    Result = CType(5, Cydalio.Common.Constants.ColorSchemaEnum)
                Case 4
                    Result = CType(3, Cydalio.Common.Constants.ColorSchemaEnum)
                Case 5
                    Result = CType(4, Cydalio.Common.Constants.ColorSchemaEnum)
                Case Else
                    Result = CType(0, Cydalio.Common.Constants.ColorSchemaEnum)
            End Select
            Return Result
        End Get
        Set(ByVal MyValue As Cydalio.Common.Constants.ColorSchemaEnum)
            ' A schema value outside 0 to 5 matches no case and leaves VisualStyle unchanged.
            Select Case CInt(MyValue)
                Case 0
                    Me.VisualStyle = CType(1, C1.Win.C1Ribbon.VisualStyle)
                Case 1
                    Me.VisualStyle = CType(2, C1.Win.C1Ribbon.VisualStyle)
                Case 2
                    Me.VisualStyle = CType(0, C1.Win.C1Ribbon.VisualStyle)
                Case 3
                    Me.VisualStyle = CType(4, C1.Win.C1Ribbon.VisualStyle)
                Case 4
                    Me.VisualStyle = CType(5, C1.Win.C1Ribbon.VisualStyle)
                Case 5
                    Me.VisualStyle = CType(3, C1.Win.C1Ribbon.VisualStyle)
            End Select
        End Set
    End Property


    Public Sub New(ByRef MyPivotParameter As Cydalio.Solutions.PivotParameter, ByVal myColorSchema As Cydalio.Common.Constants.ColorSchemaEnum)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.StatusBar.Visible = False

        ' Set after InitializeComponent, so any VisualStyle assigned by the designer code is
        ' replaced.
        Me.ColorSchema = myColorSchema
        mvarCurrentValue = String.Empty
        ' ByRef has no effect here because the argument is never reassigned.
        mvarPivotParameter = MyPivotParameter

        Me.KeyPreview = True

        mvarFirstPass = True

        Try
            Me.TxtDefaultValue.Clear()
            Me.TxtCurrentValue.Clear()

            ' For example, a 400-pixel list gives a 380-pixel first column.
            Me.ListViewControl.Columns(0).Width = CInt(Me.ListViewControl.Width * 0.95)
            Me.ListViewControl.View = View.Details

        Catch ex As Exception
            ' Errors are reported and the cursor is reset without rethrowing, so construction
            ' still completes.
            HandleException(ex)
            SetDefaultCursor()
        End Try

        ' Reached whether or not the Try block failed, so mvarFirstPass is True only during this
        ' setup.
        mvarFirstPass = False
    End Sub

End Class
End Namespace
