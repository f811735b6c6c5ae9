' Left out (README): a segmentation window of another design (PowerSegmentation is the built one): nothing that builds creates it.
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP.Source

Partial Public Class SegmentationWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Properties"

#End Region


    ''' <summary>
    ''' Every call starts from empty Nodes, Segments and Members, then rebuilds the inputs and the
    ''' ribbon button states from the three lists.
    ''' </summary>
    Public Sub UpdateData(Optional ByVal Myrecord As Boolean = False) Implements IDesignOlapReport.UpdateData

        ' The data object is created on the first call only and reused on later calls.
        If mvarSAData Is Nothing Then
            mvarSAData = New Cydalio.BIAnalysis.Segmentation.SAData
        End If

        mvarSAData.Nodes.Clear()
        mvarSAData.Segments.Clear()
        mvarSAData.Members.Clear()

        MeasuresList.Refresh()
        DimensionsList.Refresh()
        FiltersList.Refresh()

        ' Grouping, consolidation and classification need at least one measure and at least one
        ' dimension; filters are not required for them.
        Dim MyLogic As Boolean = False
        MyLogic = MeasuresList.Items.Count > 0
        MyLogic = MyLogic AndAlso DimensionsList.Items.Count > 0

        RibbonDataGrouping.Enabled = MyLogic
        RibbonInterGroupConsolidation.Enabled = MyLogic
        RibbonSegmentationClassify.Enabled = MyLogic

        mvarSAData.Measures = MeasuresList.Items
        mvarSAData.Dimensions = DimensionsList.Items
        mvarSAData.Filters = FiltersList.Items
        ' CInt rounds half to even, so a ribbon value of 2.5 becomes 2 and 3.5 becomes 4.
        mvarSAData.MaxNodes = CInt(RBSegmentationMaxNodes.Value)
        mvarSAData.MaxMembers = CInt(RBSegmentationmaxMembers.Value)

        RibbonMeasures.Enabled = (MeasuresList.Items.Count > 0)
        RibbonDimensions.Enabled = (DimensionsList.Items.Count > 0)
        RibbonFilters.Enabled = (FiltersList.Items.Count > 0)

        ' Run needs all three lists to have items, while Clear needs only one. With one measure
        ' and no dimensions or filters, Run is disabled but Clear is enabled.
        RibbonSegmentationRun.Enabled = RibbonMeasures.Enabled AndAlso RibbonDimensions.Enabled AndAlso RibbonFilters.Enabled
        RibbonSegmentationClear.Enabled = RibbonMeasures.Enabled OrElse RibbonDimensions.Enabled OrElse RibbonFilters.Enabled

    End Sub

#Region "Functions"
#Region "ParserPresetFbnctions"
    ''' <summary>
    ''' Shows the functions dialog modally for a new function and returns Nothing unless the user
    ''' accepts it.
    ''' </summary>
    Public Function GetParserFunction(Optional ByVal MyFunctionName As String = "") As OlapParser.ParserFunction Implements IDesignOlapReport.GetParserFunction
        Dim ResultFunction As OlapParser.ParserFunction = Nothing
        Dim FunctionsForm As New FormFunctions(Cube, MyCube, Nothing, MyFunctionName, "", "")
        Try
            FunctionsForm.Init(Me)
            FunctionsForm.ShowDialog(Me)

            If FunctionsForm.Accepted Then
                ResultFunction = FunctionsForm.ParserFunction
            End If

        Finally
            ' Disposing in Finally releases the dialog even when Init or ShowDialog throws.
            If Not FunctionsForm Is Nothing Then
                FunctionsForm.Dispose()
            End If
        End Try

        Return ResultFunction
    End Function

    ''' <summary>
    ''' If the dialog is not accepted, the result is Nothing rather than the function passed in.
    ''' </summary>
    Public Function EditParserFunction(ByVal MyParserFunction As OlapParser.ParserFunction) As OlapParser.ParserFunction Implements IDesignOlapReport.EditParserFunction
        Dim ResultFunction As OlapParser.ParserFunction = Nothing
        Dim FunctionsForm As New FormFunctions(Cube, MyParserFunction, MyCube)
        Try
            FunctionsForm.Init(Me)
            FunctionsForm.ShowDialog(Me)

            If FunctionsForm.Accepted Then
                ResultFunction = FunctionsForm.ParserFunction
            End If

        Finally
            If Not FunctionsForm Is Nothing Then
                FunctionsForm.Dispose()
            End If
        End Try

        Return ResultFunction
    End Function
#End Region
#End Region


End Class
