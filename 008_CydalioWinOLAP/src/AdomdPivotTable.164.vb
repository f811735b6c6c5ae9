' Turns a pivot cell's displayed value into a numeric format pattern for the grid. GetFormatString
' looks up the cell's user data and PivotMeasure, and returns the measure's own FormatString when
' one is set. Otherwise, for numeric measures only, it takes the formatted text of an ADOMD Cell
' or a StaticCell. It then masks that text's digits with zeros and rewrites the culture's
' separators as pattern characters.
#Region "Namespaces used"

Imports System.Data.OleDb
Imports System.Globalization
Imports Cydalio.Common

Imports Cydalio.Olap.Model.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions.OlapSolution

Imports Cydalio.Win.Controls
Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid

' Microsoft adomdclient library
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Solutions
Imports Cydalio.OlapServer.Adomd

#End Region

Partial Public Class AdomdPivotTable
    Inherits PivotTable


    ''' <summary>
    ''' Retourne le format d'une cellule
    ''' </summary>
    ''' <param name="MyRow"></param>
    ''' <param name="MyCol"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetFormatString(ByVal MyRow As Integer, ByVal MyCol As Integer) As String

        Dim retour As String
        Dim IsPourcent As Boolean
        Dim MyFormatString As String

        Dim MyMeasure As PivotMeasure
        Dim MyObject As Object

        Dim MyIndex As Integer
        Dim MyLeft As String
        Dim MyRight As String

        Dim MyAdomdCell As Microsoft.AnalysisServices.AdomdClient.Cell
        Dim MyCell As StaticCell

        ' Cells without user data, such as header or empty cells, get no format.
        MyObject = Me.GetUserData(MyRow, MyCol)

        If MyObject Is Nothing Then
            Return String.Empty
        End If

        MyMeasure = Me.GetPivotMeasure(MyRow, MyCol)

        If MyMeasure Is Nothing Then
            Return String.Empty
        End If

        ' The measure's own format wins over any cell format.
        If Not String.IsNullOrEmpty(MyMeasure.FormatString) Then
            Return MyMeasure.FormatString
        End If

        If Not MyMeasure.IsNumeric Then
            Return String.Empty
        End If

        MyFormatString = String.Empty

        ' The exact runtime type is compared, so a subclass of either cell type matches neither
        ' branch and yields an empty result.
        If MyObject.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then

            MyAdomdCell = CType(MyObject, Microsoft.AnalysisServices.AdomdClient.Cell)

            ' The ADOMD cell's FormattedValue is read only when it exposes CellProperties.
            If MyAdomdCell IsNot Nothing AndAlso MyAdomdCell.CellProperties IsNot Nothing Then
                MyFormatString = MyAdomdCell.FormattedValue
            End If

        ElseIf MyObject.GetType Is GetType(StaticCell) Then

            MyCell = CType(MyObject, StaticCell)

            If Not String.IsNullOrEmpty(MyCell.FV) Then
                MyFormatString = MyCell.FV
            End If

        End If

        If String.IsNullOrEmpty(MyFormatString) Then
            Return String.Empty
        End If

        IsPourcent = False

        ' The percent sign is removed before masking and appended again at the end.
        If MyFormatString.Contains("%") Then
            MyFormatString = Replace(MyFormatString, "%", "")
            IsPourcent = True
        End If

        ' Every digit becomes 0, so the displayed value becomes a pattern with the same digit
        ' count, e.g. "-1.234,56" becomes "-0.000,00".
        MyFormatString = Replace(MyFormatString, "1", "0")
        MyFormatString = Replace(MyFormatString, "2", "0")
        MyFormatString = Replace(MyFormatString, "3", "0")
        MyFormatString = Replace(MyFormatString, "4", "0")
        MyFormatString = Replace(MyFormatString, "5", "0")
        MyFormatString = Replace(MyFormatString, "6", "0")
        MyFormatString = Replace(MyFormatString, "7", "0")
        MyFormatString = Replace(MyFormatString, "8", "0")
        MyFormatString = Replace(MyFormatString, "9", "0")
        ' Removing minus signs leaves "0.000,00" in the example above.
        MyFormatString = Replace(MyFormatString, "-", "")

        ' The decimal separator is found with CultureInfo.CurrentCulture, while the replacements
        ' below use Application.CurrentCulture.
        MyIndex = InStr(MyFormatString, CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)

        If MyIndex > 0 Then
            MyLeft = Microsoft.VisualBasic.Left(MyFormatString, MyIndex - 1)
            ' Mid is 1-based, so the right part starts with the decimal separator itself: ",00" in
            ' the example.
            MyRight = Mid(MyFormatString, MyIndex)
            ' With "." for grouping and "," for decimals, "0.000" becomes "0,000" and ",00"
            ' becomes ".00", giving "0,000.00".
            MyLeft = Replace(MyLeft, Application.CurrentCulture.NumberFormat.NumberGroupSeparator, ",")
            MyRight = Replace(MyRight, Application.CurrentCulture.NumberFormat.NumberDecimalSeparator, ".")
            MyFormatString = MyLeft & MyRight
        Else
            ' Without a decimal separator, "1.234" is masked to "0.000" and becomes "0,000".
            MyFormatString = Replace(MyFormatString, Application.CurrentCulture.NumberFormat.NumberGroupSeparator, ",")
        End If

        If String.IsNullOrEmpty(MyFormatString) Then
            Return String.Empty
        End If

        If IsPourcent Then
            retour = MyFormatString & "%"
        Else
            retour = MyFormatString
        End If

        Return retour


    End Function

End Class
