' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Docking
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1Command
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Common.Configuration
Imports System.ComponentModel
Imports Cydalio.Win.OLAP

Namespace BIAnalysis.Segmentation
    Partial Public MustInherit Class SegmentationControl

' Moved out of SegmentationControl.5.vb: members that nothing calls, written against another design of the class
' (names that exist nowhere in this program).

        Public ReadOnly Property IsPrintEnabled() As Boolean
            Get
                ' Printing needs at least one panel in the first panel group. OrElse
                ' short-circuits, so PanelGroup(0) is only indexed once the group is known to be
                ' non-empty.
                If Not (Me.PanelGroup Is Nothing OrElse Me.PanelGroup.Count <= 0) AndAlso Not (Me.PanelGroup(0).Panels Is Nothing OrElse Me.PanelGroup(0).Panels.Count <= 0) Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

End Class
End Namespace
