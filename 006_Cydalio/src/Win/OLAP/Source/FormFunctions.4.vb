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

        Private Sub InitialiseControls(Optional ByVal MyFunction As String = "", Optional ByVal MyFunctionName As String = "")
            Dim sMyFunc() As String

            mvarParserFunction = New ParserFunction()
            Call PrepareFunctions(MyFunction)

            ' The first function is the default until a parsed name overrides it.
            If cboFunction.Items.Count > 0 Then
                cboFunction.SelectedIndex = 0
            End If

            Try
                ' Only the text before the first " -" is kept, and its spaces are removed, so "Top
                ' Count - Sales" becomes "TopCount". An empty argument gives an empty name.
                sMyFunc = Split(MyFunction, " -")
                mvarParserFunction.FunctionName = sMyFunc(0)
                mvarParserFunction.FunctionName = Replace(mvarParserFunction.FunctionName, " ", "")
                MyFunction = mvarParserFunction.FunctionName
            Catch ex As Exception
            End Try

            ' Each name maps to a fixed index, so this relies on cboFunction listing the functions
            ' in exactly this order. Unknown names fall back to index 0.
            If MyFunction <> "" Then
                Select Case UCase(MyFunction)
                    Case UCase("TopCount")
                        cboFunction.SelectedIndex = 0

                    Case UCase("TopPercent")
                        cboFunction.SelectedIndex = 1

                    Case UCase("TopSum")
                        cboFunction.SelectedIndex = 2

                    Case UCase("BottomCount")
                        cboFunction.SelectedIndex = 3

                    Case UCase("BottomPercent")
                        cboFunction.SelectedIndex = 4

                    Case UCase("BottomSum")
                        cboFunction.SelectedIndex = 5

                    Case UCase("Head")
                        cboFunction.SelectedIndex = 6

                    Case UCase("Tail")
                        cboFunction.SelectedIndex = 7

                    Case UCase("Order")
                        cboFunction.SelectedIndex = 8

                    Case UCase("Filter")
                        cboFunction.SelectedIndex = 9

                    Case UCase("NonEmpty")
                        cboFunction.SelectedIndex = 10

                    Case UCase("Hierarchize")
                        cboFunction.SelectedIndex = 11

                    Case UCase("OrderByABC")
                        cboFunction.SelectedIndex = 12

                    Case UCase("Remove")
                        cboFunction.SelectedIndex = 13

                    Case Else
                        cboFunction.SelectedIndex = 0
                End Select

                ' This shows the space-stripped name, not the text that was passed in.
                txtFunctionName.Text = MyFunction
            Else
                txtFunctionName.Text = "TopCount"
            End If

            ' A supplied name replaces the parsed one and locks the box against editing.
            If MyFunctionName <> "" Then
                txtFunctionName.Text = MyFunctionName
                txtFunctionName.ReadOnly = True
            End If

            Try
                ' The six blank entries keep "NOT" at index 6, which is the index selected below
                ' for Remove.
                If cboFunction.SelectedIndex = 13 Then
                    cboOperator.Items.Clear()
                    cboOperator.Items.Add(New InputOption(""))
                    cboOperator.Items.Add(New InputOption(""))
                    cboOperator.Items.Add(New InputOption(""))
                    cboOperator.Items.Add(New InputOption(""))
                    cboOperator.Items.Add(New InputOption(""))
                    cboOperator.Items.Add(New InputOption(""))
                    cboOperator.Items.Add(New InputOption("NOT"))
                Else
                    cboOperator.Items.Clear()
                    cboOperator.Items.Add(New InputOption("Less than"))
                    cboOperator.Items.Add(New InputOption("Less or Equal to"))
                    cboOperator.Items.Add(New InputOption("Equal to"))
                    cboOperator.Items.Add(New InputOption("Equal or More than"))
                    cboOperator.Items.Add(New InputOption("More than"))
                    cboOperator.Items.Add(New InputOption("Different than"))
                    cboOperator.Items.Add(New InputOption("Between"))
                    cboOperator.Items.Add(New InputOption("Outside"))
                End If

                If cboFunction.SelectedIndex = 13 Then
                    cboOperator.SelectedIndex = 6
                Else
                    cboOperator.SelectedIndex = 0
                End If
            Catch ex As Exception
            End Try

            ' With no measures, the method exits early and BuildFunction is never called.
            If QueryMeasures Is Nothing Then
                Exit Sub
            End If

            If QueryMeasures.Count <= 0 Then
                Exit Sub
            End If

            ' A measure already in the box is kept. Otherwise the first measure becomes the
            ' default, and its object is stored in Tag.
            If txtMeasure.Text = "" Then
                txtMeasure.Text = mvarQueryMeasures(0).Name
                txtMeasure.Tag = mvarQueryMeasures(0)
            End If

            Call BuildFunction()

        End Sub

    End Class
End Namespace
