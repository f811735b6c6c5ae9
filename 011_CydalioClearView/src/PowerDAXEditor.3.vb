' Gives callers the DAX command through a read-only property that reads the editor control
' directly, so the form keeps no separate copy of the text.
Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1Report
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Ribbon
Imports C1.Win.C1InputPanel
Imports Cydalio.Common
Imports Cydalio.Common.Licensing
Imports Cydalio.Common.ColorSchema
Imports Cydalio.DBServer
Imports Cydalio.OlapServer
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports PowerPanels.Repositories
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP


Partial Public Class PowerDAXEditor
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar, IDAXTableEvents, ISuperToolTip, ILicense, IColorSchema, IImageList


    ''' <summary>
    ''' Returns the raw editor text, with surrounding whitespace kept.
    ''' </summary>
    Public ReadOnly Property DAXCommand() As String
        Get
            ' Nothing is cached, so each read returns the editor's text at that moment.
            Return Me.MdxEditor.Text
        End Get
    End Property



End Class
