Imports C1.Win.C1FlexGrid
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

''' <summary>
''' Represents the Pivot Table in the OLAP User Interface
''' </summary>
''' <remarks></remarks>
Partial Public Class AdomdPivotTable

    Inherits PivotTable


End Class
