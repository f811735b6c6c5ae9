' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Olap.Data
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace BIAnalysis.RankStability
Partial Public Class RankQuadrantGraph

' Moved out of RankQuadrantGraph.3.vb: DefineBackColor (nothing calls it) initialises gradient colours of a mouse-over options form that exist nowhere in this program.

    Protected Overridable Sub DefineBackColor(ByVal MyBackColor As Color)

        ' MyBackColor only reaches InitializeGradientColours. Both gradient stops are then set to
        ' the default back colour whatever was passed. They are assigned to the fields directly,
        ' skipping the property setters, so nothing is invalidated here.
        InitializeGradientColours(Me, MyBackColor)

        Me.mvarMouseOverOptionsForm.BackColor = DefaultBackColor

        mvarBackColour1 = RankAnalysisScrollableControl.DefaultBackColor()
        mvarBackColour2 = RankAnalysisScrollableControl.DefaultBackColor()

    End Sub

End Class
End Namespace
