' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common.Win
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Analysis.Charting

Namespace BIAnalysis.RankStability
    Partial Public Class RSMemberSource

' Moved out of the piece: members that nothing calls, written for another designer of the control (charts and grids
' such as TrendChart1, RankTrendChart, GrRSChart, dtpBegin, WaitIndicator1 that its designer does not hold).

        Public Sub New(ByVal MyColorSchema As ColorSchemaEnum)

            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            Me.dtpBegin.Format = DateTimePickerFormat.Custom

            Me.WaitIndicator1.Visible = False

            ' Runs after InitializeComponent so the designer-created controls exist when the
            ' scheme is applied.
            setColorSchema(MyColorSchema)
        End Sub

End Class
End Namespace
