' Left out (README): an older MDX designer (PowerMDXDesigner is the built one): nothing that builds creates it.
Imports Cydalio.Solutions
Imports Cydalio.OlapServer
Imports Cydalio.Win.SQL
Imports Cydalio.Connectors.Olap
Imports C1.Win.C1Ribbon

Partial Public Class OlapReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Prepares the form before use: it hides the wizard table, applies skin colours, loads the
    ''' window icon and fills the gmeasures ribbon group with one button per measure group of
    ''' DefaultOlapLevel.
    ''' </summary>
    Friend Sub InitialiseControls()
        tblWizard.Visible = False

        ApplyMidnightColor(tabToolbars)
        ApplyMidnightColor(tblWizard)
        ApplyMidnightColor(tblLayout, False)

        ' If the resource is missing, the form keeps its current icon, and any error while reading
        ' the stream is swallowed so initialisation continues.
        Try
            Dim assemblyObj As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
            Using stream As IO.Stream = assemblyObj.GetManifestResourceStream("PowerPanels24.ico")
                If Not stream Is Nothing Then
                    Me.Icon = New System.Drawing.Icon(stream)
                End If
            End Using
        Catch ex As System.Exception
        End Try

        ' Rows 0 to 2 of tblPivot and rows 0 and 1 of tblWizard are indexed directly, so a table
        ' with fewer rows throws here and the rest of this block's colour settings are silently
        ' skipped.
        Try

            Me.tblPivot.Rows(0).StyleNew.BackColor = RibbonFactory.MDIInterface.StyleSchema.SkinBaseMain
            Me.tblPivot.Rows(1).StyleNew.BackColor = RibbonFactory.MDIInterface.StyleSchema.SkinBaseMain
            Me.tblPivot.Rows(2).StyleNew.BackColor = RibbonFactory.MDIInterface.StyleSchema.SkinPanelHeaderMain
            Me.tblPivot.StyleNew.BackColor = RibbonFactory.MDIInterface.StyleSchema.SkinPanelMain

            Me.tblWizard.Rows(0).StyleNew.BackColor = RibbonFactory.MDIInterface.StyleSchema.SkinBaseMain
            Me.tblWizard.Rows(1).StyleNew.BackColor = RibbonFactory.MDIInterface.StyleSchema.SkinPanelHeaderMain
            Me.tblWizard.StyleNew.BackColor = RibbonFactory.MDIInterface.StyleSchema.SkinPanelMain

        Catch ex As System.Exception
        End Try

        With Me.btnDesignWizard
            .Dock = DockStyle.Left
            .Color = RibbonFactory.MDIInterface.StyleSchema.SkinPanelHeaderMain
            .ForeColor = RibbonFactory.MDIInterface.StyleSchema.SkinTextMain
        End With

        hEvents.ControlCollection = tblWizardMain

        Try
            ' With no default level or no measure groups, no buttons are added and rbtnAllGrps is
            ' left unchanged.
            If Not DefaultOlapLevel Is Nothing AndAlso DefaultOlapLevel.HierarchicalMeasureGroups.Count > 0 Then
                Dim i As Level = DefaultOlapLevel

                If Not i Is Nothing Then
                    Dim j As MeasureGroups = i.HierarchicalMeasureGroups
                    If Not j Is Nothing AndAlso j.Count > 0 Then
                        Dim ribbonBtn As RibbonButton
                        For Each k As MeasureGroup In j
                            ' Groups whose Measures(False) is Nothing or empty get no button, so
                            ' three groups with one empty yield two buttons.
                            If Not k.Measures(False) Is Nothing AndAlso k.Measures(False).Count > 0 Then
                                ribbonBtn = New RibbonButton(k.Name)
                                AddHandler ribbonBtn.Click, AddressOf OnMeasureGroupSelected

                                ' Both kinds of button share OnMeasureGroupSelected, and the Tag
                                ' tells them apart: a single MeasureGroup here, the whole
                                ' MeasureGroups collection on the All button.
                                ribbonBtn.Tag = k

                                gmeasures.Items.Add(ribbonBtn)
                            End If
                        Next

                        ' All is added only when at least one group button exists, and it is
                        ' inserted at index 0 so it comes first; with the two buttons above, the
                        ' group then holds three.
                        If gmeasures.Items.Count > 0 Then
                            Dim allButton As New RibbonButton("All")
                            AddHandler allButton.Click, AddressOf OnMeasureGroupSelected
                            allButton.Tag = j
                            gmeasures.Items.Insert(0, allButton)

                            rbtnAllGrps = allButton
                        End If
                    End If
                End If
            End If
        Catch ex As System.Exception
        End Try


    End Sub

End Class
