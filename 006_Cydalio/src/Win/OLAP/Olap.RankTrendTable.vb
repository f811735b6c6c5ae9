' Checks whether a text description of a cell style is valid for this grid, using a scratch style
' that is added to and then taken out of the grid's own style collection. It also holds the
' overridable localization members that derived grids can replace.
Imports C1.Win.C1FlexGrid
Imports System.Xml

Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.BIAnalysis

Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.OlapServer

Namespace Win.OLAP

    Partial Public MustInherit Class RankTrendTable
        Inherits C1.Win.C1FlexGrid.C1FlexGrid
        Implements Solutions.IQueryHistory, Cydalio.Olap.Data.IPivotProperty, ISparklineInfo
        Implements Solutions.IQuery, Cydalio.Olap.Data.IPivotStyle, Common.IColorSchema
        Implements Cydalio.Olap.Data.IOlapInfo, INewWindow, Common.ILicense
        Implements Common.ISuperToolTip, IPivotTableStyle, Common.ILocalization

#Region " Localization and Translation "

        '从Query的定义中返回Pivot Style信息，包括无Query的情况

        '从字符串中获取单元格的样式信息
        Protected Function ParsePivotStyleString(ByVal MyParseString As String) As Boolean
            Dim MyCellStyle As CellStyle = Nothing
            ' Starts as False, so an exception or a rejected string both report the text as
            ' invalid.
            Dim bReturn As Boolean = False

            Try
                ' The scratch style belongs to this grid, so the grid's own ParseString rules
                ' decide validity. Any exception from Add or ParseString is swallowed here.
                MyCellStyle = Styles.Add("CheckStyle")
                If MyCellStyle.ParseString(MyParseString) Then
                    bReturn = True
                End If
            Catch ex As Exception
            End Try

            ' This runs even after a failed parse, so the scratch style never stays in Styles. If
            ' Styles.Add itself threw, there is nothing to remove.
            If Not MyCellStyle Is Nothing Then
                Styles.Remove(MyCellStyle)
            End If

            ' True only when the parse succeeded. The parsed text is never kept in any lasting
            ' style.
            Return bReturn


        End Function

        ''' <summary>Occurs when the language changes</summary>
        Public Overridable Sub ResetLanguage() Implements Common.ILocalization.ResetLanguage

        End Sub

        ''' <summary>
        ''' Overridable, so derived grids can supply their own storage and handling for the language
        ''' setting.
        ''' </summary>
        Public Overridable Property Languages() As Constants.LanguageEnum Implements Common.ILocalization.Languages
            Get
            End Get
            Set(ByVal MyValue As Constants.LanguageEnum)
            End Set
        End Property

#End Region

    End Class

End Namespace
