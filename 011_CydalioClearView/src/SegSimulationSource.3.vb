' A property setter pushes a segmentation simulation object into this user control's editors. A
' Nothing value is replaced by a new default instance, which is both stored and shown. The setter
' refills the simulation combo, then copies class names, measuring system, values, bound flags,
' filter, simulation, range and quantile settings into the controls. It finishes by running the
' classes click handler and recoloring fields.
Imports Cydalio.Win.Controls
Imports Cydalio.DBServer
Imports Cydalio.Common
Imports Cydalio.Common.Analysis

Imports C1.C1Excel
Partial Public Class SegSimulationSource
    Inherits System.Windows.Forms.UserControl

    Public Property SegementationSimulation() As Analysis.SegementationSimulation
        Get
            Return mvarSegementationSimulation
        End Get
        Set(ByVal value As Analysis.SegementationSimulation)

            Me.mvarSegementationSimulation = value

            ' From here on the getter returns this new default instance rather than Nothing, and
            ' the reads below never hit a null object.
            If value Is Nothing Then Me.mvarSegementationSimulation = New Analysis.SegementationSimulation()

            ' Runs before the simulation combo's SelectedValue is assigned further down, so that
            ' selection is made against the items present after this call.
            Me.fillSimulationCombo()
            Me.CtlbeghjClassName1 = Me.mvarSegementationSimulation.ClassName1

            Me.CtlbeghjClassName2 = Me.mvarSegementationSimulation.ClassName2

            Me.CtlbeghjClassName3 = Me.mvarSegementationSimulation.ClassName3

            Me.CtlbeghjClassName4 = Me.mvarSegementationSimulation.ClassName4

            Me.cmbeghjMeasuringSystem.SelectedIndex = Me.mvarSegementationSimulation.MeasuringSystemType
            Me.CtlbeghjClassName5 = Me.mvarSegementationSimulation.ClassName5

            Me.CtlbeghjClassName6 = Me.mvarSegementationSimulation.ClassName6

            Me.cmbeghjSimulation.SelectedValue = Me.mvarSegementationSimulation.SegClassificationSimulationId
            Me.txteghjValue1.Value = Me.mvarSegementationSimulation.Value1

            Me.txteghjValue2.Value = Me.mvarSegementationSimulation.Value2

            Me.rdoeghjIsLowerBound1NotEqual.Checked = (Me.mvarSegementationSimulation.LowerBound1NotEqual = True)
            Me.rdoeghjIsUpperBound1NotEqual.Checked = (Me.mvarSegementationSimulation.UpperBound1NotEqual = True)

            Me.rdoeghjIsLowerBound2NotEqual.Checked = (Me.mvarSegementationSimulation.LowerBound2NotEqual = True)
            Me.rdoeghjIsUpperBound2NotEqual.Checked = (Me.mvarSegementationSimulation.UpperBound2NotEqual = True)

            ' Numeric properties go straight into SelectedIndex, so each control's item order must
            ' line up with the values these properties hold.
            Me.rdoeghjFilterType.SelectedIndex = Me.mvarSegementationSimulation.SimulationFilterType

            Me.rdoeghjFilterComparison1.SelectedIndex = Me.mvarSegementationSimulation.SimulationFilterComparison1

            Me.rdoeghjFilterComparison2.SelectedIndex = Me.mvarSegementationSimulation.SimulationFilterComparison2

            Me.rdoeghjSimulationType.SelectedIndex = Me.mvarSegementationSimulation.SimulationeType

            Me.rdoeghjClasses.SelectedIndex = Me.mvarSegementationSimulation.RangeSimulationType

            Me.rdoeghjQuantileType.SelectedIndex = Me.mvarSegementationSimulation.QuantileType

            Me.txteghjNumberOfClasses.Value = Me.mvarSegementationSimulation.NumberOfClasses

            ' Called directly with Nothing sender and arguments, after rdoeghjClasses has its
            ' loaded index, so the handler must not rely on either argument.
            Me.rdoeghjClasses_Click(Nothing, Nothing)

            ' Comes last, so the coloring runs after every loaded value is already in the
            ' controls.
            updateFiledsColorBySimulation(Me.mvarSegementationSimulation.SimulationeEnum)

        End Set
    End Property

End Class
