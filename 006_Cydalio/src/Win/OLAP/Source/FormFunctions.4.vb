' Prepares the function editor dialog from an optional function text and an optional fixed name.
' It starts a fresh ParserFunction and fills the function list through PrepareFunctions. It then
' turns the text into a function name and selects the matching function entry. The condition
' choices depend on that selection. When query measures exist, the first one becomes the default
' measure, and BuildFunction runs last, after every selection is set.
Imports Cydalio.Solutions
Imports Cydalio.OlapParser
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1InputPanel

Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors

Namespace Win.OLAP.Source
    Partial Public Class FormFunctions
        Inherits C1.Win.C1Ribbon.C1RibbonForm
        Implements IColorSchema

        ''' <summary>
        ''' MyFunction may carry a suffix after " -". For example, "Top Count - 10" splits into "Top
        ''' Count", and removing the spaces gives "TopCount".
        ''' </summary>
        Private Sub InitialiseControls(Optional ByVal MyFunction As String = "", Optional ByVal MyFunctionName As String = "")
            Dim sMyFunc() As String

            ' A new ParserFunction replaces any earlier one each time the controls are
            ' initialised, so no state from a previous function survives.
            mvarParserFunction = New ParserFunction()
            Call PrepareFunctions(MyFunction)

            ' Selects a default entry before the name is examined. The count check avoids setting
            ' an index on an empty list.
            If ComboBoxFunction.Items.Count > 0 Then
                ComboBoxFunction.SelectedIndex = 0
            End If

            ' Any failure while splitting is swallowed, and MyFunction then stays as it was passed
            ' in.
            Try
                sMyFunc = Split(MyFunction, " -")
                mvarParserFunction.FunctionName = sMyFunc(0)
                mvarParserFunction.FunctionName = Replace(mvarParserFunction.FunctionName, " ", "")
                MyFunction = mvarParserFunction.FunctionName
            Catch ex As Exception
            End Try

            ' Each name maps to a fixed index, so this relies on ComboBoxFunction listing the functions
            ' in exactly this order. Unknown names fall back to index 0.
            If MyFunction <> "" Then
                ' UCase on both sides makes the match case-insensitive, so "bottomsum" selects
                ' index 5.
                Select Case UCase(MyFunction)
                    Case UCase("TopCount")
                        ComboBoxFunction.SelectedIndex = 0

                    Case UCase("TopPercent")
                        ComboBoxFunction.SelectedIndex = 1

                    Case UCase("TopSum")
                        ComboBoxFunction.SelectedIndex = 2

                    Case UCase("BottomCount")
                        ComboBoxFunction.SelectedIndex = 3

                    Case UCase("BottomPercent")
                        ComboBoxFunction.SelectedIndex = 4

                    Case UCase("BottomSum")
                        ComboBoxFunction.SelectedIndex = 5

                    Case UCase("Head")
                        ComboBoxFunction.SelectedIndex = 6

                    Case UCase("Tail")
                        ComboBoxFunction.SelectedIndex = 7

                    Case UCase("Order")
                        ComboBoxFunction.SelectedIndex = 8

                    Case UCase("Filter")
                        ComboBoxFunction.SelectedIndex = 9

                    Case UCase("NonEmpty")
                        ComboBoxFunction.SelectedIndex = 10

                    Case UCase("Hierarchize")
                        ComboBoxFunction.SelectedIndex = 11

                    Case UCase("OrderByABC")
                        ComboBoxFunction.SelectedIndex = 12

                    Case UCase("Remove")
                        ComboBoxFunction.SelectedIndex = 13

                    Case Else
                        ComboBoxFunction.SelectedIndex = 0
                End Select

                ' The name box shows the normalised name, such as "TopCount", rather than the raw
                ' text with its suffix.
                txtName.Text = MyFunction
            Else
                txtName.Text = "TopCount"
            End If

            ' An explicit name takes precedence over the derived one and is locked against
            ' editing.
            If MyFunctionName <> "" Then
                txtName.Text = MyFunctionName
                txtName.ReadOnly = True
            End If

            Try
                ' Index 13 is the Remove entry. Its list holds six blank options and then "NOT" at
                ' position 6, which is why index 6 is selected for it below. Every other function
                ' gets eight comparison options, with the first one selected.
                If ComboBoxFunction.SelectedIndex = 13 Then
                    cmbCondition.Items.Clear()
                    cmbCondition.Items.Add(New InputOption(""))
                    cmbCondition.Items.Add(New InputOption(""))
                    cmbCondition.Items.Add(New InputOption(""))
                    cmbCondition.Items.Add(New InputOption(""))
                    cmbCondition.Items.Add(New InputOption(""))
                    cmbCondition.Items.Add(New InputOption(""))
                    cmbCondition.Items.Add(New InputOption("NOT"))
                Else
                    cmbCondition.Items.Clear()
                    cmbCondition.Items.Add(New InputOption("Less than"))
                    cmbCondition.Items.Add(New InputOption("Less or Equal to"))
                    cmbCondition.Items.Add(New InputOption("Equal to"))
                    cmbCondition.Items.Add(New InputOption("Equal or More than"))
                    cmbCondition.Items.Add(New InputOption("More than"))
                    cmbCondition.Items.Add(New InputOption("Different than"))
                    cmbCondition.Items.Add(New InputOption("Between"))
                    cmbCondition.Items.Add(New InputOption("Outside"))
                End If

                If ComboBoxFunction.SelectedIndex = 13 Then
                    cmbCondition.SelectedIndex = 6
                Else
                    cmbCondition.SelectedIndex = 0
                End If
            Catch ex As Exception
            End Try

            ' Without any measures, the method returns before a default measure is chosen and
            ' before BuildFunction is called.
            If QueryMeasures Is Nothing Then
                Exit Sub
            End If

            If QueryMeasures.Count <= 0 Then
                Exit Sub
            End If

            ' A measure that is already entered is kept. Otherwise the first entry of
            ' mvarQueryMeasures is shown, and its object is stored in Tag.
            If TextBoxMeasure.Text = "" Then
                TextBoxMeasure.Text = mvarQueryMeasures(0).Name
                TextBoxMeasure.Tag = mvarQueryMeasures(0)
            End If

            ' Runs after the function, condition and measure are all set, so it sees the final
            ' selections.
            Call BuildFunction()

        End Sub

    End Class
End Namespace
