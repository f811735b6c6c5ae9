' Holds the control's last simulation choice and calls UpdateSimulations only when a different
' value is assigned.
#Region " Imports "

Imports Cydalio.Common.Analysis
Imports Cydalio.ClearView.DB
Imports Cydalio.ClearView.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Common

#End Region

Partial Public Class SegSimulationSource
  Inherits System.Windows.Forms.UserControl

#Region " Fields "

#End Region

#Region " Properties "

  Public Property LastSimulation() As SimulationeEnum
    Get
      Return mvarLastSimulation
    End Get
    Set(ByVal value As SimulationeEnum)
      ' Assigning the value already stored is ignored, so repeated assignments never re-run
      ' UpdateSimulations.
      If mvarLastSimulation <> value Then
        mvarLastSimulation = value
        UpdateSimulations()
      End If
    End Set
  End Property

#End Region

End Class
