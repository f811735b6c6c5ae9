' Lets the user choose a parameter default value by selecting text in a read-only copy of the
' owner DialogParameter's query. On OK, the trimmed selection and its occurrence number within
' that text are written into the owner's txtDefaultValue and txtStartingPosition boxes, DialogOk
' becomes True and the form hides. Cancel or Escape sets DialogOk to False and hides. The owner
' must be passed to the constructor, since both the shown text and the result fields belong to it.
' ColorSchema translates between the shared ColorSchemaEnum and the ribbon VisualStyle.
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports System.ComponentModel

Namespace Win.OLAP.Source
Public Class DialogParameterDefaultValue
    Implements Cydalio.Common.IColorSchema

    Private mvarFirstPass As Boolean


    ''' <summary>
    ''' False until the OK handler runs; the Cancel handler sets it back to False.
    ''' </summary>
    Private mvarDialogOk As Boolean
    ''' <summary>
    ''' Supplies the query text for the editor and receives the chosen value and occurrence number
    ''' on OK.
    ''' </summary>
    Private mvarOwnerDialog As DialogParameter

    Public Sub New(ByRef MyOwnerDialog As DialogParameter, ByVal myColorSchema As ColorSchemaEnum)

        ' Llamada necesaria para el diseñador.
        InitializeComponent()

        mvarOwnerDialog = MyOwnerDialog

        Me.MdxEditor.IsReadOnly = True
        ' The occurrence count on OK is taken against this exact text, so it refers to positions
        ' in the owner's query.
        MdxEditor.Text = MyOwnerDialog.Query.CommandText
        ' Lets the form's KeyDown handler see Enter, Escape and F1 even while the editor has
        ' focus.
        Me.KeyPreview = True

        ' Establecer esquema de colores
        Me.ColorSchema = myColorSchema

    End Sub

    ' Allows to change the color of the dialog
    <Browsable(True), Category("Appearance"), DefaultValue(1)> _
    Public Property ColorSchema() As ColorSchemaEnum Implements Cydalio.Common.IColorSchema.ColorSchema
        Get
            ' Custom reads back as WindowsClassic, and any style not listed reports
            ' Office2007Blue.
            Select Case VisualStyle
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Black
                    Return ColorSchemaEnum.Office2007Black
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                    Return ColorSchemaEnum.Office2007Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                    Return ColorSchemaEnum.Office2007Silver
                Case C1.Win.C1Ribbon.VisualStyle.Custom
                    Return ColorSchemaEnum.WindowsClassic
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                    Return ColorSchemaEnum.Office2010Blue
                Case C1.Win.C1Ribbon.VisualStyle.Office2010Silver
                    Return ColorSchemaEnum.Office2010Silver
                Case Else
                    Return ColorSchemaEnum.Office2007Blue
            End Select

        End Get
        Set(ByVal MyValue As ColorSchemaEnum)
            ' A value not matched by any case leaves VisualStyle as it was.
            Select Case MyValue
                Case ColorSchemaEnum.WindowsClassic
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Custom
                Case ColorSchemaEnum.Office2007Black
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Black
                Case ColorSchemaEnum.Office2007Blue
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Blue
                Case ColorSchemaEnum.Office2007Silver
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2007Silver
                Case ColorSchemaEnum.Office2010Blue
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Blue
                Case ColorSchemaEnum.Office2010Silver
                    VisualStyle = C1.Win.C1Ribbon.VisualStyle.Office2010Silver
            End Select
        End Set
    End Property
    Private Sub DialogPopupCreateFile_KeyDown(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim myKey As Windows.Forms.Keys = e.KeyCode
        If myKey = Windows.Forms.Keys.Enter Then
            ' Enter is ignored while ButtonOK is disabled, so the keyboard cannot get past the
            ' same condition as the button.
            If Not Me.ButtonOK.Enabled Then
                Exit Sub
            End If
            OnButtonOkClick(Nothing, EventArgs.Empty)
        ElseIf myKey = Windows.Forms.Keys.Escape Then
            OnButtonCancelClick(Nothing, EventArgs.Empty)
        ElseIf myKey = Windows.Forms.Keys.F1 Then
            OnButtonHelpClick(Nothing, EventArgs.Empty)
        End If
    End Sub
    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    Protected Sub OnButtonCancelClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        mvarDialogOk = False
        Me.Hide()
    End Sub

    Protected Sub OnButtonHelpClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click
    End Sub

    Protected Sub OnButtonOkClick(ByVal MySender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        Dim MyPosition As Integer
        Dim MyIndex As Integer
        MyPosition = -1
        Try
            ' A selection of only whitespace trims to empty, so MyPosition stays -1 and the
            ' owner's fields are left untouched.
            Dim MySearchText As String = Trim(Me.MdxEditor.SelectedText)
            If Not String.IsNullOrEmpty(MySearchText) Then
                MyPosition = 0
                MyIndex = 0
                ' Contamos las ocurrencias hasta la posicion del cursor
                While True
                    ' Restarting one character past the previous match counts overlapping matches,
                    ' so "aa" in "aaa" is found at 1 and 2. Binary comparison makes the match
                    ' case-sensitive.
                    MyIndex = InStr(MyIndex + 1, Me.MdxEditor.Text, MySearchText, CompareMethod.Binary)
                    If MyIndex > 0 Then
                        ' InStr is 1-based and SelectionStart 0-based, hence the +1. Every match
                        ' starting at or before the trimmed selection's start is counted, so the result is
                        ' the selection's 1-based occurrence number. For example, with the third
                        ' "a" of "a b a b a" selected, SelectionStart is 8, matches fall at 1, 5
                        ' and 9, and the count is 3.
                        If MyIndex <= Me.MdxEditor.SelectionStart + Len(Me.MdxEditor.SelectedText) - Len(LTrim(Me.MdxEditor.SelectedText)) + 1 Then
                            MyPosition = MyPosition + 1
                        Else
                            Exit While
                        End If
                    Else
                        Exit While
                    End If
                End While
            End If
        Catch ex As Exception
        End Try

        ' If an exception ends the loop after counting began, the count reached so far is still
        ' written to the owner.
        If MyPosition <> -1 Then
            mvarOwnerDialog.txtDefaultValue.Text = Trim(Me.MdxEditor.SelectedText)
            mvarOwnerDialog.txtStartingPosition.Text = CStr(MyPosition)
        End If

        ' Proceso OK, ocultar la ventana y retornar
        mvarDialogOk = True
        Me.Hide()

    End Sub


End Class
End Namespace
