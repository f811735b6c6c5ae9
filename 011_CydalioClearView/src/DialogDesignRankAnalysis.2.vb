' Sets up the dialog from a caller and a data source by taking the data source's cube, building a
' parser over it, and then applying properties and language while a first-pass flag is raised.
Option Explicit On
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.SQL
Imports C1.Win.C1Command
Imports PowerPanels.Repositories

Partial Public Class DialogDesignRankAnalysis
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements ISuperToolTip
    Implements IDesignOlapReport
    Implements IColorSchema
    Implements ILicense
    Implements ILocalization

    ''' <summary>
    ''' Declared WithEvents so this class can handle events from the dimension, measure and
    ''' named-set sources through Handles clauses.
    ''' </summary>
    Private WithEvents mvarDimensionsSource As DimOlapReport
    Private WithEvents mvarMeasureSource As DimOlapReport
    Private WithEvents mvarNamedSetSource As DimOlapReport

#Region "   Constructors    "
    ''' <summary>
    ''' The dialog works on the data source's cube.
    ''' </summary>
    Public Sub New(ByRef MyCaller As IPowerPanel, ByRef MyDataSource As DataSource)
        InitializeComponent()
        ' Stays true only while OnPropertiesApplied and ResetLanguage run during construction,
        ' then is cleared.
        mvarFirstPass = True
        mvarCaller = MyCaller
        mvarDataSource = MyDataSource
        ' Taken before the ParserBuilder is created, because the parser is built over this cube.
        mvarCube = Me.mvarDataSource.Cube
        Me.mvarParserBuilder = New ParserBuilder(mvarCube)
        OnPropertiesApplied()
        Me.ResetLanguage()
        mvarFirstPass = False
    End Sub
#End Region

End Class
