' Exposes read-only access to the designer's caller, dialog result flag, data source and a parser
' builder that is created from the cube on first request.
Imports Cydalio.Common
Imports Cydalio.Common.ErrorInfo
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL

Partial Public Class PowerMDXDesigner
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar, ISuperToolTip, IDesignOlapReport, IPivotTableEvents, IQueryHistory, ILicense, IImageList, IColorSchema

#Region "Members"

    Private mvarFirstPass As Boolean = True

    ''' <summary>
    ''' Because the field is WithEvents, assigning a new object moves any Handles-bound handlers
    ''' from the old object to the new one.
    ''' </summary>
    Private WithEvents mvarNamedSetSource As DimOlapReport
    Private WithEvents mvarPivotTable As PivotTable

    ''' <summary>
    ''' History state starts at index zero with recording enabled.
    ''' </summary>
    Private mvarCurrentHistoryIndex As Integer = 0
    Private mvarHistoryOn As Boolean = True

#End Region

#Region "Constructors"



#End Region

#Region "Smart Header Click"



#End Region

#Region "Error Handling"


#End Region

#Region "IDesignOLAPReport Interface"

    'Implements the IDesignOlapReport Interface
    'Access the UI Caller - the object calling this form 
    Public ReadOnly Property Caller() As IPowerPanel Implements IDesignOlapReport.Caller
        Get
            Return (mvarCaller)
        End Get
    End Property

    'Identifier to determine whether QBE was clicked  
    Public ReadOnly Property DialogOk() As Boolean
        Get
            Return (mvarDialogOk)
        End Get
    End Property

    'Holds base Datasource information
    Public ReadOnly Property DataSource() As DataSource
        Get
            Return (mvarDataSource)
        End Get
    End Property

    'Holds Parser for Pivot Query
    Public ReadOnly Property ParserBuilder() As ParserBuilder
        Get
            ' The builder is created only once and then cached, so it stays tied to whatever
            ' mvarCube held on first access until the field is reset to Nothing.
            If mvarParserBuilder Is Nothing Then
                mvarParserBuilder = New ParserBuilder(mvarCube)
            End If
            Return (mvarParserBuilder)
        End Get
    End Property



#End Region

End Class
