' Decides whether segmentation can run on the ADOMD cell set held in mvarCellSet. It allows it
' only when the cell set, its axes, the first axis and that axis's positions all exist, and the
' first axis has more than three positions.
Imports Cydalio.Win.OLAP
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Common.Constants

Namespace Global.Cydalio.BIAnalysis.Segmentation

    Partial Public Class AdomdSegmentationControl
        Inherits SegmentationControl


        Public Overrides ReadOnly Property CanRunSegmentation() As Boolean
            Get
                Dim blnReturn As Boolean
                Dim blnIsNothing As Boolean
                blnIsNothing = mvarCellSet Is Nothing
                ' Each test runs only while the earlier ones found no Nothing, so no member is
                ' read from a missing object.
                If blnIsNothing = False Then blnIsNothing = mvarCellSet.Axes Is Nothing
                If blnIsNothing = False Then blnIsNothing = mvarCellSet.Axes.Item(0) Is Nothing
                If blnIsNothing = False Then blnIsNothing = mvarCellSet.Axes.Item(0).Positions Is Nothing
                If blnIsNothing = True Then
                    blnReturn = False
                    GoTo PROC_COMPLETE
                End If
                ' Three or fewer positions on the first axis refuse segmentation, so 3 positions
                ' gives False and 4 gives True.
                If (mvarCellSet.Axes.Item(0).Positions.Count <= 3) Then
                    blnReturn = False
                    GoTo PROC_COMPLETE
                End If
                blnReturn = True
' Both refusals jump here with blnReturn set to False.
PROC_COMPLETE:
                Return blnReturn
            End Get
        End Property

        Public Overrides Sub ResetLanguage()

        End Sub
        Public Overrides Property Languages() As LanguageEnum
            Get

            End Get
            Set(ByVal Value As Cydalio.Common.Constants.LanguageEnum)

            End Set
        End Property





    End Class
End Namespace
