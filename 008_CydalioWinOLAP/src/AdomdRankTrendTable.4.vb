' Converts ADOMD.NET cell values to numbers and builds the info panel text for a rank-trend table
' over an Analysis Services cube. GetAdomdCellValue maps one cell to a Double and falls back to 0
' for anything it does not convert. OlapInfo reads the Cube property and the mvarCellSet field. It
' returns a header holding the cube caption, followed by a one-row table giving the last data
' update. That time comes from the cube when it has no measures, and otherwise from the cellset
' metadata.
Imports System.Windows.Forms
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Common
Imports Cydalio.Common.StringFunctions
Imports Cydalio.Connectors.Olap
Imports Cydalio.BIAnalysis.RankStability

Partial Public Class AdomdRankTrendTable

    Inherits RankTrendTable

#Region "Variables"
    '***************************************************************
#End Region
    '************************************************************************************
    '
    Private Function GetAdomdCellValue(ByRef MyCell As Cell) As Double
        Dim varValue As Double

        ' The value starts at 0 so that every path that matches no converting branch returns 0.
        varValue = 0.0#
        ' A missing cell or an empty value gives 0.
        If MyCell IsNot Nothing AndAlso MyCell.Value IsNot Nothing Then
            ' Select Case True runs only the first Case whose test is True. Each test compares the
            ' boxed value's exact runtime type with Is. A boxed Integer 42 therefore skips the
            ' Boolean, String, Double, Decimal, Single and Short tests, matches the Integer branch
            ' and returns 42.0.
            Select Case True
                ' Boolean, String, DateTime and Guid values are not converted and give 0.
                Case MyCell.Value.GetType Is GetType(Boolean)
                Case MyCell.Value.GetType Is GetType(String)
                ' Each numeric branch widens the boxed value with CDbl. A Decimal 12.5 gives 12.5.
                Case MyCell.Value.GetType Is GetType(Double)
                    varValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(Decimal)
                    varValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(Single)
                    varValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(Short)
                    varValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(Integer)
                    varValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(Long)
                    varValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(UShort)
                    varValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(UInteger)
                    varValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(ULong)
                    varValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(Byte)
                    varValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(SByte)
                    varValue = CDbl(MyCell.Value)
                Case MyCell.Value.GetType Is GetType(DateTime)
                Case MyCell.Value.GetType Is GetType(Guid)
                Case Else
                    'numeric
                    If IsNumeric(MyCell.Value) Then varValue = 0.0#
            End Select
        End If
        ' The result is always a finite or converted Double, never Nothing, so callers can use it
        ' directly in arithmetic.
        Return varValue
    End Function
    '************************************************************************************
    'Redefined properties
    Public Overrides ReadOnly Property OlapInfo() As String
        Get
            Dim strInfo As String
            Dim strFormattedTotal As String
            Dim mvarPropertyName As String

            strInfo = String.Empty
            strInfo += "<table><tr><td><parm><img src='res://CubeConnected'></parm></td>"
            strInfo += "<td><parm></parm></td>"
            strInfo += "<td><b><parm>@Title</parm></b></td></tr></table>"
            strInfo = Replace(strInfo, "@Title", Me.Cube.Caption)

            ' A thin grey rule separates the title header from the property table below.
            strInfo += "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"

            ' Without measures there is no cellset to read, so the update time comes from the cube
            ' itself.
            If Me.Cube.Measures.Count <= 0 Then
                strInfo += "<table>"
                ' This row template is the same one used for the cellset branch further down. Only
                ' the value source differs.
                mvarPropertyName = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
                mvarPropertyName = Replace(mvarPropertyName, "@PropertyName", "Last Data Update")
                mvarPropertyName = Replace(mvarPropertyName, "@PropertyValue", Me.Cube.LastUpdated)
                strInfo += mvarPropertyName
                strInfo += "</table>"
                Return strInfo
            End If

            ' Without cellset metadata only the title header is returned.
            If Me.mvarCellSet Is Nothing Then Return strInfo
            ' The checks run from the outermost object inward. Each one guards the member access
            ' of the next, and the Count test keeps Cubes(0) from being read on an empty
            ' collection.
            If Me.mvarCellSet.OlapInfo Is Nothing Then Return strInfo
            If Me.mvarCellSet.OlapInfo.CubeInfo Is Nothing Then Return strInfo
            If Me.mvarCellSet.OlapInfo.CubeInfo.Cubes Is Nothing Then Return strInfo
            If Me.mvarCellSet.OlapInfo.CubeInfo.Cubes.Count <= 0 Then Return strInfo

            strInfo += "<table>"
            ' The two placeholders are replaced in turn. The result is a single row with the
            ' property name beside its bold value.
            strFormattedTotal = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
            strFormattedTotal = Replace(strFormattedTotal, "@PropertyName", "Last Data Update")
            ' Only the first cube in the cellset metadata supplies the update time.
            strFormattedTotal = Replace(strFormattedTotal, "@PropertyValue", Me.mvarCellSet.OlapInfo.CubeInfo.Cubes(0).LastDataUpdate.ToString)
            strInfo += strFormattedTotal
            strInfo += "</table>"

            ' When the cellset metadata is present, the result holds the title header followed by
            ' exactly one property row.
            Return strInfo
        End Get
    End Property
End Class
