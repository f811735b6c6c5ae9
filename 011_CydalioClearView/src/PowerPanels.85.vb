' Gives the quadrant menus the rank trend table and rank quadrant graph of whichever report sheet
' is current. Each property returns Nothing when no sheet is current, so callers must check for
' Nothing.
Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Quardrant menus"

    ''' <summary>
    ''' Satisfies IRankTrendTableEvents.RankTrendTable and looks up the sheet again on every access,
    ''' so the result always follows the current sheet.
    ''' </summary>
    Public ReadOnly Property RankTrendTable() As RankTrendTable Implements Cydalio.Win.OLAP.IRankTrendTableEvents.RankTrendTable
        Get
            Dim mCVReportSheet As CVReportSheet
            ' Reading CurrentSheet once means the null check and the member access see the same
            ' sheet.
            mCVReportSheet = CurrentSheet
            'Check for null object.
            If mCVReportSheet Is Nothing Then
                Return Nothing
            Else
                Return mCVReportSheet.RankTrendTable
            End If
        End Get
    End Property

    ''' <summary>
    ''' Uses the same lookup as RankTrendTable but is not part of the interface.
    ''' </summary>
    Public ReadOnly Property RankQuadrantGraph() As RankQuadrantGraph
        Get
            Dim mCVReportSheet As CVReportSheet
            mCVReportSheet = CurrentSheet
            'Check for null object.
            If mCVReportSheet Is Nothing Then
                Return Nothing
            Else
                Return mCVReportSheet.RankQuadrantGraph
            End If
        End Get
    End Property

#End Region

End Class
