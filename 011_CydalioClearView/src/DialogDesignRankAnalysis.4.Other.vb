' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from DialogDesignRankAnalysis.4.vb.

Imports Cydalio.Common.Constants
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Commaand
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.BIAnalysis.Commaand.CommandSchema
Imports Cydalio.Common
Imports Cydalio.DBServer
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.SQL
Imports Cydalio.Win.SQL.DataOperations
Imports Cydalio.Win.SQL.MetaOperations
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL.DefinitionsSQL

Partial Public Class DialogDesignRankAnalysis

    ''' <summary>
    ''' The designer is laid out in a fixed order: header, options and property controls, then the
    ''' five grids, then the colour schema pushed through the smart panels, then the grids filled
    ''' from mvarRSData, and finally localisation when the language is not English.
    ''' </summary>
    Friend Sub InitialiseControls()

        '   Load Contol Panels

        ToolbarDesign.ColorSchema = Me.ColorSchema
        ToolbarDesign.VisualStyle = UserSettings.VisualStyle

        ControlHeader.Initialise()
        ControlOptions.Initialise()
        ControlProperties.Initialise()

        PanelHeader.Controls.Add(ControlHeader)
        PanelOptions.Controls.Add(ControlOptions)
        PanelProperties.Controls.Add(ControlProperties)

        ' These are fixed pixel heights for the three top panels, set after their controls are
        ' added.
        PanelHeader.Height = 50
        PanelOptions.Height = 46
        PanelProperties.Height = 92

        ' Each grid is added to its panel and given that panel as HostPanel before its Initialise
        ' call. The same three steps repeat for Definitions, Scores, Weights and Filters.
        PanelInstances.Controls.Add(GridInstances)
        GridInstances.HostPanel = PanelInstances
        GridInstances.Initialise()

        PanelDefinitions.Controls.Add(GridDefinitions)
        GridDefinitions.HostPanel = PanelDefinitions
        GridDefinitions.Initialise()

        PanelScores.Controls.Add(GridScores)
        GridScores.HostPanel = PanelScores
        GridScores.Initialise()

        PanelWeights.Controls.Add(GridWeights)
        GridWeights.HostPanel = PanelWeights
        GridWeights.Initialise()

        PanelFilters.Controls.Add(GridFilters)
        GridFilters.HostPanel = PanelFilters
        GridFilters.Initialise()

        '*   Update Control 

        If SmartPanelLayout1.SmartPanelViewers IsNot Nothing AndAlso SmartPanelLayout1.SmartPanelViewers.Count > 0 Then

            ' The dialog's ColorSchema is passed down level by level: the layout, each viewer,
            ' each composite SmartPanel, and then the panel's first child control.
            SmartPanelLayout1.ColorSchema = Me.ColorSchema

            For Each o As Cydalio.Win.Controls.SmartPanelViewer In SmartPanelLayout1.SmartPanelViewers
                o.ColorSchema = Me.ColorSchema

                If o.CompositeItems IsNot Nothing AndAlso o.CompositeItems.Count > 0 Then

                    For Each c1 As Cydalio.Win.Controls.SmartPanel In o.CompositeItems

                        c1.ColorSchema = Me.ColorSchema

                        If c1.Controls.Count > 0 Then

                            ' GetInterface with the full name of IColorSchema returns Nothing when
                            ' the first child does not implement it, so the CType below runs only
                            ' on controls that do. Only Controls(0) is checked, so any other
                            ' children of the panel keep their own schema.
                            Dim constantType As Type = c1.Controls(0).GetType().GetInterface(GetType(Common.IColorSchema).FullName)

                            Dim FlagIColor As Boolean = (constantType IsNot Nothing AndAlso constantType.IsInterface)

                            If FlagIColor Then
                                CType(c1.Controls(0), Common.IColorSchema).ColorSchema = Me.ColorSchema
                            End If

                        End If
                    Next

                End If
            Next

        End If

        '' Load Data

        If Not mvarRSData Is Nothing Then

            ' For each of the five lists in turn, entries whose ServerObject is Nothing are
            ' skipped and the rest go to the matching grid in list order. An exception ends
            ' loading silently, so the grids after the failing list stay unfilled.
            Try

                '* Load Instances
                If mvarRSData.ListOfInstances.Count > 0 Then
                    For Each ItemDefinition As ParserObject In mvarRSData.ListOfInstances

                        Dim Flag As Boolean = (ItemDefinition.ServerObject Is Nothing)

                        If Not Flag Then
                            GridInstances.AddItem(ItemDefinition.ServerObject)
                        End If

                    Next
                End If

                '* Load Definitions
                If mvarRSData.ListOfDefinitions.Count > 0 Then
                    For Each ItemDefinition As ParserObject In mvarRSData.ListOfDefinitions

                        Dim Flag As Boolean = (ItemDefinition.ServerObject Is Nothing)

                        If Not Flag Then
                            GridDefinitions.AddItem(ItemDefinition.ServerObject)
                        End If

                    Next
                End If

                '* Load Scores
                If mvarRSData.ListOfScores.Count > 0 Then
                    For Each ItemDefinition As ParserObject In mvarRSData.ListOfScores

                        Dim Flag As Boolean = (ItemDefinition.ServerObject Is Nothing)

                        If Not Flag Then
                            GridScores.AddItem(ItemDefinition.ServerObject)
                        End If

                    Next
                End If

                '* Load Weights
                If mvarRSData.ListOfWeights.Count > 0 Then
                    For Each ItemDefinition As ParserObject In mvarRSData.ListOfWeights

                        Dim Flag As Boolean = (ItemDefinition.ServerObject Is Nothing)

                        If Not Flag Then
                            GridWeights.AddItem(ItemDefinition.ServerObject)
                        End If

                    Next
                End If

                '* Load Filters
                If mvarRSData.ListOfFilters.Count > 0 Then
                    For Each ItemDefinition As ParserObject In mvarRSData.ListOfFilters

                        Dim Flag As Boolean = (ItemDefinition.ServerObject Is Nothing)

                        If Not Flag Then
                            GridFilters.AddItem(ItemDefinition.ServerObject)
                        End If

                    Next
                End If

            Catch ex As Exception
            End Try

            ' UpdateData runs whenever mvarRSData exists, including after a load that threw
            ' partway through.
            UpdateData()

        End If

        ' Localise is skipped only for English. Every other language setting triggers it after the
        ' data is loaded.
        If Not (UserSettings.Language = LanguageEnum.English) Then
            Localise()
        End If

    End Sub

End Class
