' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports Cydalio.Common.Strings
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Actions
Imports Cydalio.Win.OLAP.Objects
Imports Cydalio.Win.OLAP.Source.Operations.ExcelView

Namespace Win.OLAP.Source
    Partial Public Class FormFunctions

' Moved out of FormFunctions.10.vb: members that nothing reaches (no caller and no handler wiring them), written for another
' designer of the dialog (controls and helpers its InitializeComponent does not create).

        ''' <summary>
        ''' Built once per form. Later calls return the cached list as long as it is non-empty. An
        ''' empty result is rebuilt on every call.
        ''' </summary>
        Public ReadOnly Property MeasuresByCaption() As CVMeasures

            Get

                ' Never returns Nothing. Callers get an empty collection when the cube gives no
                ' measures.
                If mvarQueryMeasures Is Nothing Then mvarQueryMeasures = New CVMeasures
                If mvarQueryMeasures.Count > 0 Then Return mvarQueryMeasures
                If mvarCube Is Nothing OrElse mvarCube.Dimensions Is Nothing OrElse mvarCube.Dimensions.Count <= 0 Then
                    Return mvarQueryMeasures
                End If
                ' Only the first hierarchy of the first dimension is scanned for measure groups.
                Dim MyLevels As Levels = CType(mvarCube.Dimensions(0).Hierarchies(0).Levels, Levels)
                Dim MyExists As Boolean = If(MyLevels Is Nothing, False, (MyLevels.Count > 0))
                If MyExists Then
                    For Each MyLevel As Connectors.Olap.Level In MyLevels
                        Dim MyMeasureGroups As MeasureGroups = CType(MyLevel.MeasureGroups, MeasureGroups)
                        Dim MyMeasureGroup As MeasureGroup
                        MyExists = If(MyMeasureGroups Is Nothing, False, (MyMeasureGroups.Count > 0))
                        If MyExists Then
                            For Each MyMeasureGroup In MyMeasureGroups
                                MyExists = If(MyMeasureGroup.Measures(False) Is Nothing, False, MyMeasureGroup.Measures(False).Count > 0)
                                If MyExists Then
                                    For Each oMeasure As Measure In MyMeasureGroup.Measures(False)
                                        ' Reading this property also sets txtMeasure to the
                                        ' default measure. If several measures are marked default,
                                        ' the last one visited wins.
                                        If oMeasure.IsDefault Then
                                            txtMeasure.Text = oMeasure.Caption
                                            txtMeasure.Tag = oMeasure
                                        End If
                                        mvarQueryMeasures.Add(oMeasure)
                                    Next
                                End If

                            Next
                        End If

                        ' This second pass over MeasureGroups(False) adds its measures but never
                        ' changes the default shown in txtMeasure.
                        MyMeasureGroups = CType(MyLevel.MeasureGroups(False), MeasureGroups)
                        MyExists = If(MyMeasureGroups Is Nothing, False, (MyMeasureGroups.Count > 0))

                        If MyExists Then
                            For Each MyMeasureGroup In MyMeasureGroups
                                MyExists = If(MyMeasureGroup.Measures(False) Is Nothing, False, MyMeasureGroup.Measures(False).Count > 0)
                                If MyExists Then
                                    For Each oMeasure As Measure In MyMeasureGroup.Measures(False)
                                        mvarQueryMeasures.Add(oMeasure)
                                    Next
                                End If

                            Next
                        End If

                    Next
                End If
                Return mvarQueryMeasures

            End Get
        End Property

End Class
End Namespace
