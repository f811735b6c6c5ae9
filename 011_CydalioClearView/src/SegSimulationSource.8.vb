' Shows running totals of the mailing and joint percentage weights and enables the
' alternative-paths button only when both groups are complete. UpdateButtonStatus reads as many
' mailing and joint weight controls as the current SimulationType calls for and sums each group
' into a whole number. It writes both sums to the total labels and enables
' bttCreateAlternativePaths only when each sum is exactly 100. It keeps no state between calls and
' reads the controls and SimulationType fresh each time, so it has to run again after any weight
' or the simulation type changes.
Imports Lormetro.Core
Imports Lormetro.Core.XCollect
Imports Cydalio.Common
Imports Cydalio.Common.Analysis
Imports Cydalio.Common.Metadata
Imports Cydalio.Common.Security
Imports Cydalio.Solutions
Imports SecurityEnum = Cydalio.Common.Security.SecurityEnum
Imports Cydalio.Common.Configuration
Imports Cydalio.DBServer
Imports PowerPanels.Repositories
Imports ApplicationSetting = Cydalio.Common.Configuration.ApplicationSetting
Imports Cydalio.Common.Utility


Partial Public Class SegSimulationSource
    Inherits System.Windows.Forms.UserControl

#Region "Button Status"

    ''' <summary>
    ''' Works out both totals from the visible segment count and sets the labels and the button from
    ''' them. Controls beyond that count are never read, so leftover values in hidden segments
    ''' cannot spoil a total.
    ''' </summary>
    Private Sub UpdateButtonStatus()

        With Me
            ' Both totals start at zero, so a SimulationType matched by no Case below shows "0 %"
            ' twice and leaves the button disabled.
            Dim _totalMailing As Integer = 0
            Dim _totalLabor As Integer = 0

            ' Clearing the labels first means that if a CInt conversion below throws, the labels
            ' are left blank rather than showing totals from an earlier call.
            .lblMailingTotal.Text = ""
            .lblLaborTotal.Text = ""

            ' Each Case reads weights 1 through N for its segment count N, from 3 to 10. For
            ' example, Segments3 with mail weights 50, 30 and 20 gives a mailing total of 100,
            ' while txtMailWeight4 onward is ignored even if it holds a value.
            Select Case .SimulationType
                Case SimulationeEnum.Segments3
                    ' The first weight is assigned rather than added, so each Case starts its sum
                    ' from that control. CInt turns each Value into an Integer before it is added
                    ' to the total.
                    _totalMailing = CInt(.txtMailWeight1.Value)
                    _totalMailing += CInt(.txtMailWeight2.Value)
                    _totalMailing += CInt(.txtMailWeight3.Value)

                    ' Joint weights are summed in their own total. A mailing total of 100 does not
                    ' make up for an incomplete joint total.
                    _totalLabor = CInt(.txtJointWeight1.Value)
                    _totalLabor += CInt(.txtJointWeight2.Value)
                    _totalLabor += CInt(.txtJointWeight3.Value)

                ' Same pattern with one more control per group. The mailing and joint totals must
                ' both include the fourth segment for either to reach 100.
                Case SimulationeEnum.Segments4
                    _totalMailing = CInt(.txtMailWeight1.Value)
                    _totalMailing += CInt(.txtMailWeight2.Value)
                    _totalMailing += CInt(.txtMailWeight3.Value)
                    _totalMailing += CInt(.txtMailWeight4.Value)

                    _totalLabor = CInt(.txtJointWeight1.Value)
                    _totalLabor += CInt(.txtJointWeight2.Value)
                    _totalLabor += CInt(.txtJointWeight3.Value)
                    _totalLabor += CInt(.txtJointWeight4.Value)

                Case SimulationeEnum.Segments5
                    _totalMailing = CInt(.txtMailWeight1.Value)
                    _totalMailing += CInt(.txtMailWeight2.Value)
                    _totalMailing += CInt(.txtMailWeight3.Value)
                    _totalMailing += CInt(.txtMailWeight4.Value)
                    _totalMailing += CInt(.txtMailWeight5.Value)

                    _totalLabor = CInt(.txtJointWeight1.Value)
                    _totalLabor += CInt(.txtJointWeight2.Value)
                    _totalLabor += CInt(.txtJointWeight3.Value)
                    _totalLabor += CInt(.txtJointWeight4.Value)
                    _totalLabor += CInt(.txtJointWeight5.Value)

                Case SimulationeEnum.Segments6
                    _totalMailing = CInt(.txtMailWeight1.Value)
                    _totalMailing += CInt(.txtMailWeight2.Value)
                    _totalMailing += CInt(.txtMailWeight3.Value)
                    _totalMailing += CInt(.txtMailWeight4.Value)
                    _totalMailing += CInt(.txtMailWeight5.Value)
                    _totalMailing += CInt(.txtMailWeight6.Value)

                    _totalLabor = CInt(.txtJointWeight1.Value)
                    _totalLabor += CInt(.txtJointWeight2.Value)
                    _totalLabor += CInt(.txtJointWeight3.Value)
                    _totalLabor += CInt(.txtJointWeight4.Value)
                    _totalLabor += CInt(.txtJointWeight5.Value)
                    _totalLabor += CInt(.txtJointWeight6.Value)

                Case SimulationeEnum.Segments7
                    _totalMailing = CInt(.txtMailWeight1.Value)
                    _totalMailing += CInt(.txtMailWeight2.Value)
                    _totalMailing += CInt(.txtMailWeight3.Value)
                    _totalMailing += CInt(.txtMailWeight4.Value)
                    _totalMailing += CInt(.txtMailWeight5.Value)
                    _totalMailing += CInt(.txtMailWeight6.Value)
                    _totalMailing += CInt(.txtMailWeight7.Value)

                    _totalLabor = CInt(.txtJointWeight1.Value)
                    _totalLabor += CInt(.txtJointWeight2.Value)
                    _totalLabor += CInt(.txtJointWeight3.Value)
                    _totalLabor += CInt(.txtJointWeight4.Value)
                    _totalLabor += CInt(.txtJointWeight5.Value)
                    _totalLabor += CInt(.txtJointWeight6.Value)
                    _totalLabor += CInt(.txtJointWeight7.Value)

                Case SimulationeEnum.Segments8
                    _totalMailing = CInt(.txtMailWeight1.Value)
                    _totalMailing += CInt(.txtMailWeight2.Value)
                    _totalMailing += CInt(.txtMailWeight3.Value)
                    _totalMailing += CInt(.txtMailWeight4.Value)
                    _totalMailing += CInt(.txtMailWeight5.Value)
                    _totalMailing += CInt(.txtMailWeight6.Value)
                    _totalMailing += CInt(.txtMailWeight7.Value)
                    _totalMailing += CInt(.txtMailWeight8.Value)

                    _totalLabor = CInt(.txtJointWeight1.Value)
                    _totalLabor += CInt(.txtJointWeight2.Value)
                    _totalLabor += CInt(.txtJointWeight3.Value)
                    _totalLabor += CInt(.txtJointWeight4.Value)
                    _totalLabor += CInt(.txtJointWeight5.Value)
                    _totalLabor += CInt(.txtJointWeight6.Value)
                    _totalLabor += CInt(.txtJointWeight7.Value)
                    _totalLabor += CInt(.txtJointWeight8.Value)

                Case SimulationeEnum.Segments9
                    _totalMailing = CInt(.txtMailWeight1.Value)
                    _totalMailing += CInt(.txtMailWeight2.Value)
                    _totalMailing += CInt(.txtMailWeight3.Value)
                    _totalMailing += CInt(.txtMailWeight4.Value)
                    _totalMailing += CInt(.txtMailWeight5.Value)
                    _totalMailing += CInt(.txtMailWeight6.Value)
                    _totalMailing += CInt(.txtMailWeight7.Value)
                    _totalMailing += CInt(.txtMailWeight8.Value)
                    _totalMailing += CInt(.txtMailWeight9.Value)

                    _totalLabor = CInt(.txtJointWeight1.Value)
                    _totalLabor += CInt(.txtJointWeight2.Value)
                    _totalLabor += CInt(.txtJointWeight3.Value)
                    _totalLabor += CInt(.txtJointWeight4.Value)
                    _totalLabor += CInt(.txtJointWeight5.Value)
                    _totalLabor += CInt(.txtJointWeight6.Value)
                    _totalLabor += CInt(.txtJointWeight7.Value)
                    _totalLabor += CInt(.txtJointWeight8.Value)
                    _totalLabor += CInt(.txtJointWeight9.Value)

                ' Segments10 is the largest count handled here and reads all ten controls in each
                ' group.
                Case SimulationeEnum.Segments10
                    _totalMailing = CInt(.txtMailWeight1.Value)
                    _totalMailing += CInt(.txtMailWeight2.Value)
                    _totalMailing += CInt(.txtMailWeight3.Value)
                    _totalMailing += CInt(.txtMailWeight4.Value)
                    _totalMailing += CInt(.txtMailWeight5.Value)
                    _totalMailing += CInt(.txtMailWeight6.Value)
                    _totalMailing += CInt(.txtMailWeight7.Value)
                    _totalMailing += CInt(.txtMailWeight8.Value)
                    _totalMailing += CInt(.txtMailWeight9.Value)
                    _totalMailing += CInt(.txtMailWeight10.Value)

                    _totalLabor = CInt(.txtJointWeight1.Value)
                    _totalLabor += CInt(.txtJointWeight2.Value)
                    _totalLabor += CInt(.txtJointWeight3.Value)
                    _totalLabor += CInt(.txtJointWeight4.Value)
                    _totalLabor += CInt(.txtJointWeight5.Value)
                    _totalLabor += CInt(.txtJointWeight6.Value)
                    _totalLabor += CInt(.txtJointWeight7.Value)
                    _totalLabor += CInt(.txtJointWeight8.Value)
                    _totalLabor += CInt(.txtJointWeight9.Value)
                    _totalLabor += CInt(.txtJointWeight10.Value)

            End Select

            ' The label shows the raw sum, which can be below or above 100. For example, 60 + 50 +
            ' 10 shows "120 %", so the user can see how far the entry is from complete.
            .lblMailingTotal.Text = _totalMailing.ToString & " %"
            .lblLaborTotal.Text = _totalLabor.ToString & " %"

            ' Both totals must be exactly 100 for the button to be enabled. For example, mailing
            ' 50 + 30 + 20 = 100 with joint 40 + 40 + 10 = 90 leaves the button disabled until a
            ' joint weight rises by 10. This is re-evaluated on every call, so a button enabled
            ' earlier is disabled again if an edit breaks either total.
            .bttCreateAlternativePaths.Enabled = (_totalMailing = 100 AndAlso _totalLabor = 100)

        End With

    End Sub
#End Region


End Class
