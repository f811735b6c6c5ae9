' Builds the rank-stability design dialog from a calling panel and an RSData object. It takes the
' data source and cube from that RSData and creates an OLAP parser builder over the cube. The
' read-only properties hand the caller, RSData, cube, parser builder and result flag back out.
Option Compare Binary
Option Explicit On
Option Strict On
Imports Cydalio.OlapParser
Imports Cydalio.Win.Connection.Olap

Partial Public Class DialogDesignRankAnalysis
	Inherits C1.Win.C1Ribbon.C1RibbonForm
	Implements Cydalio.Common.ISuperToolTip
	Implements IDesignOlapReport
	Implements Cydalio.Common.IColorSchema
	Implements Cydalio.Common.ILicense
	Implements Cydalio.Common.ILocalization

#Region " Variables & Properties "

#End Region



#Region "New Code"

	Public Sub New(ByRef MyCaller As IPowerPanel, ByRef MyRSData As Cydalio.BIAnalysis.RankStability.RSData)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call
        mvarFirstPass = True

        mvarCaller = MyCaller

        ' The caller is cast to Form for its caption, so a caller that is not a Form throws an
        ' InvalidCastException.
        Me.Text = CType(MyCaller, Form).Text

        Me.KeyPreview = True

        ' The RSData holds the data source and its cube.
        mvarDataSource = MyRSData.DataSource
        mvarCube = MyRSData.Cube
        ' The parser builder needs the cube, so it is created only after mvarCube is set.
        mvarParserBuilder = New Cydalio.OlapParser.ParserBuilder(mvarCube)
        mvarRSData = MyRSData

        mvarFirstPass = False

    End Sub

    Public ReadOnly Property Caller() As IPowerPanel Implements IDesignOlapReport.Caller
        Get
            Return mvarCaller
        End Get
    End Property

    Public ReadOnly Property RSData() As Cydalio.BIAnalysis.RankStability.RSData
        Get
            Return mvarRSData
        End Get
    End Property


    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return mvarDialogOk
        End Get
    End Property

    Public ReadOnly Property Cube() As Cydalio.Connectors.Olap.Cube Implements IDesignOlapReport.Cube
        Get
            Return mvarCube
        End Get
    End Property

    Public ReadOnly Property ParserBuilder() As Cydalio.OlapParser.ParserBuilder
        Get
            Return mvarParserBuilder
        End Get
    End Property









#End Region

End Class
