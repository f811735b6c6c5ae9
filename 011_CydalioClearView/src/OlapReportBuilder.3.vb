' Left out (README): an older MDX designer (PowerMDXDesigner is the built one): nothing that builds creates it.
Imports System.Windows.Forms
Imports Cydalio.Common
Imports Cydalio.Common.Utilities
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.OlapSchema
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Olap.Utilities
Imports Cydalio.Win.Connection

Imports PowerPanels.Repositories

Partial Public Class OlapReportBuilder
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements IDesignOlapReport
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Solutions.IQueryHistory
    Implements IColorSchema
    Implements IImageList

#Region " Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' Sets up the report builder form from a caller panel and a data source: it keeps the caller,
    ''' restores cube control states from the caller's owner, takes the cube from the data source
    ''' and builds a parser over it. When the history is empty and a pivot table exists, it stores
    ''' the current query as the first history entry. It then disables the history and security
    ''' ribbon controls and calls DisplayHistoryButtons last; mvarFirstPass stays True until then.
    ''' </summary>
    Private mvarFirstPass As Boolean = True

#Region " Pivot Table Creation "

    ''' <summary>
    ''' Set to the history count after seeding, so one seeded entry gives 1.
    ''' </summary>
    Private mvarCurrentHistoryIndex As Integer = 0
    Private mvarHistoryOn As Boolean = True

    Public Sub New(ByRef MyCaller As IPowerPanel, ByRef MyDataSource As Cydalio.Solutions.DataSource)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        mvarCaller = MyCaller

        ExtractCubeControlStates(mvarCaller.Caller.CubeControlStates)

        Me.KeyPreview = True

        mvarDataSource = MyDataSource
        mvarCube = mvarDataSource.Cube
        ' Must follow the cube assignment, since the parser is built over mvarCube.
        mvarParserBuilder = New Cydalio.OlapParser.ParserBuilder(mvarCube)

        If Me.PivotHistories.Count = 0 AndAlso mvarPivotTable IsNot Nothing Then
            Dim mvarHistory As New PivotHistory()
            mvarHistory.AddPanel(mvarPivotTable.GetQuery(False))
            mvarHistory.UpdateDataSources(Me.mvarDataSource)
            Me.PivotHistories.Add(mvarHistory)
            mvarCurrentHistoryIndex = Me.PivotHistories.Count
        End If

        mvarFirstPass = False

        ' All four navigation buttons start disabled before DisplayHistoryButtons runs.
        Me.RBHistoryFirst.Enabled = False
        Me.RBHistoryPrevious.Enabled = False
        Me.RBHistoryNext.Enabled = False
        Me.RBHistoryLast.Enabled = False
        Me.RTSecurity.Enabled = False

        DisplayHistoryButtons()

    End Sub

#End Region

End Class
