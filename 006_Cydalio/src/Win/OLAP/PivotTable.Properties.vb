' Two read-only properties derive a pair of selection background colours for the grid from the
' current ColorSchema value: a lighter shade and a darker shade for each scheme family.
Option Strict Off
Option Explicit On

Imports System
Imports System.Xml.XPath
Imports System.Data.SqlClient
Imports Cydalio.Common.Utility
Imports Cydalio.Common.Convertor
Imports Cydalio.Common.Constants
Imports Cydalio.DBServer.Utility
Imports Cydalio.Solutions.Query
Imports Cydalio.Olap.Constants
Imports Cydalio.Olap.EventArguments
Imports Cydalio.Olap.Server
Imports Cydalio.Olap.ObjectFinder
Imports Cydalio.Win.Visual.Controls
Imports Cydalio.Win.Visual.OlapConstants
Imports Cydalio.Win.Visual.EventArguments
Imports Cydalio.Win.Visual.Controls.Editors
Imports Cydalio.Solutions.Constants
Imports C1.Win.C1Input
Imports C1.Win.C1Command
Imports C1.Win.C1Chart
Imports System.Drawing

Namespace Win.OLAP
Partial Public MustInherit Class PivotTable
    Inherits C1.Win.C1FlexGrid.C1FlexGrid

#Region "   Properties   "
#Region "   Public   "

    ''' <summary>
    ''' Recomputed from ColorSchema on every read, so nothing cached goes stale when the scheme
    ''' changes; the 2007 and 2010 variants of each family share one colour.
    ''' </summary>
    Public ReadOnly Property SelectedBackColor1() As System.Drawing.Color
        Get
            ' Unlisted schemes fall back to the Blue colour.
            Select Case ColorSchema
                Case ColorSchemaEnum.Office2007Blue, ColorSchemaEnum.Office2010Blue
                    Return Color.AliceBlue
                Case ColorSchemaEnum.Office2007Silver, ColorSchemaEnum.Office2010Silver
                    Return Color.WhiteSmoke
                ' Black schemes get a light grey here; for example, Office2010Black gives
                ' Gainsboro, which pairs with DimGray from SelectedBackColor2.
                Case ColorSchemaEnum.Office2007Black, ColorSchemaEnum.Office2010Black
                    Return Color.Gainsboro
                Case Else
                    Return Color.AliceBlue
            End Select
        End Get
    End Property


    ''' <summary>
    ''' Darker counterpart of SelectedBackColor1 for the same scheme, so editing one family's colour
    ''' in only one property leaves that family's pair mismatched.
    ''' </summary>
    Public ReadOnly Property SelectedBackColor2() As System.Drawing.Color
        Get
            ' Unlisted schemes fall back to the Blue colour.
            Select Case ColorSchema
                Case ColorSchemaEnum.Office2007Blue, ColorSchemaEnum.Office2010Blue
                    Return Color.LightSkyBlue
                Case ColorSchemaEnum.Office2007Silver, ColorSchemaEnum.Office2010Silver
                    Return Color.Silver
                Case ColorSchemaEnum.Office2007Black, ColorSchemaEnum.Office2010Black
                    Return Color.DimGray
                Case Else
                    Return Color.LightSkyBlue
            End Select
        End Get
    End Property


#End Region
#End Region
End Class
End Namespace
