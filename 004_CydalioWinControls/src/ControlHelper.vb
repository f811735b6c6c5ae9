Imports System.Windows.Forms

''' <summary>
''' Shared helpers that detach child controls while a hidden temporary button holds the form's
''' focus, so focus never rests on a control being taken away.
''' </summary>
Public Class ControlHelper
    'We need Controls as input to pass the Controls object
    'within the active form not active control.Controls

    '**************************************************************************
    Public Shared Sub Remove(ByVal MyControls As System.Windows.Forms.Control.ControlCollection, ByVal MyItem As System.Windows.Forms.Control)
        Dim MyForm As System.Windows.Forms.Form
        Dim MyButton As Button
        Dim BlnFlag As Boolean

        ' This loop runs once; Exit Sub acts as an early return and Exit Do ends the single pass.
        Do While True
            If MyControls Is Nothing Then Exit Sub
            If MyItem Is Nothing Then Exit Sub
            MyButton = Nothing

            ' A control on no form gets no button and is removed without moving focus.
            MyForm = MyItem.FindForm

            BlnFlag = Not MyForm Is Nothing
            If BlnFlag Then
                MyButton = New Button
                MyButton.Visible = False
                MyForm.Controls.Add(MyButton)
                MyForm.ActiveControl = MyButton
            End If

            '-- Remove this Control because we don't need it
            MyControls.Remove(MyItem)

            ' The button exists only when a form was found, so this check must match the one
            ' above.
            If Not MyForm Is Nothing Then
                '-- Get rid of button control
                MyButton.Dispose()
                MyForm.Controls.Remove(MyButton)
            End If

            Exit Do
        Loop
    End Sub


    '**************************************************************************
    'We need Controls as input to pass the Controls object
    'within the active form not active <control>.Controls

    Public Shared Sub RemoveAll(ByVal MyControl As System.Windows.Forms.Control)
        '<form> = owner form of Mycontrol e.g. tabStrip1.FindForm
        Dim MyForm As System.Windows.Forms.Form
        Dim MyButton As Button
        Dim BlnFlag As Boolean

        Do While True
            '-- Ignore empty nulls, no control, nothing to remove
            If MyControl Is Nothing Then Exit Sub
            ' An empty collection returns before any button is created.
            If MyControl.Controls.Count <= 0 Then Exit Sub

            MyButton = Nothing

            MyForm = MyControl.FindForm

            BlnFlag = Not MyForm Is Nothing
            If BlnFlag Then
                MyButton = New Button
                MyButton.Visible = False
                MyForm.Controls.Add(MyButton)
                MyForm.ActiveControl = MyButton
            End If

            ' Children are detached, not disposed; the caller still owns them.
            MyControl.Controls.Clear()

            If Not MyForm Is Nothing Then
                '-- Get rid of button control
                MyButton.Dispose()
                MyForm.Controls.Remove(MyButton)
            End If
            Exit Do
        Loop

    End Sub

    '**************************************************************************


    Public Shared Sub RemoveAt(ByVal MyControls As System.Windows.Forms.Control.ControlCollection, ByVal index As Integer)


        Do While True

            '-- Ignore empty nulls, no controhl, no form
            If MyControls Is Nothing Then Exit Sub

            '-- Remove this Control because we don't need it

            If index >= 0 Then
                ' Negative and out-of-range indexes do nothing: with Count 3, only 0 to 2 remove a
                ' control.
                If index < MyControls.Count Then
                    Remove(MyControls, MyControls(index))
                End If
            Else
                Exit Sub
            End If



            Exit Do
        Loop
    End Sub
    '**************************************************************************

    Public Shared Sub RemoveForm(ByVal MySource As System.Windows.Forms.Control, ByVal form As System.Windows.Forms.Form)
        'Removes the hosted form 
        '**************************************************************************
        'This sub removes the form hosted or docked to the
        'active control.
        '**************************************************************************
        'We need Controls as input to pass the Controls object
        'within the active form not active <control>.Controls

        Dim MyControlContainer As System.Windows.Forms.ContainerControl
        Dim MyButton As Button
        Dim BlnFlag As Boolean

        ' MySource and form must not be Nothing, and MySource must sit on a form or be a
        ' ContainerControl itself, or the container is Nothing below.
        MyControlContainer = MySource.FindForm
        BlnFlag = MyControlContainer Is Nothing
        If BlnFlag Then
            MyControlContainer = TryCast(MySource, System.Windows.Forms.ContainerControl)
        End If

        MyButton = New Button
        MyButton.Visible = False
        MyControlContainer.Controls.Add(MyButton)
        MyControlContainer.ActiveControl = MyButton

        ' This only unhooks the form from its host; it is not closed or disposed here.
        form.Parent = Nothing

        '-- Get rid of button control
        MyButton.Dispose()
        MyControlContainer.Controls.Remove(MyButton)
    End Sub

    '**************************************************************************


End Class
