' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Chart3D
Imports Cydalio.Common

Namespace Olap.Data
  Partial Public Class PivotGraph3DData

' Moved out of PivotGraph3DData.2.vb: DisplayGraph2 (nothing calls it) reads row and column labels and titles
' (RowLabels, ColLabels, RowTitle, ColumnTitle) that PivotGraph3DData does not hold.

    Public Sub DisplayGraph2(ByVal MyPivotGraph3D As PivotGraph3D)

      ' Indice and Colonne walk the rows and columns of Data. The indices i and j walk only the
      ' placeholder grid that is built when the chart has no grid data set.
      Dim Indice, Colonne As Integer
      Dim dataGrid As Chart3DDataSetGrid
      Dim nbLignes As Integer
      Dim xg1 As Chart3DAxisLabel
      Dim nbColonnes As Integer
      Dim xg2 As Chart3DAxisLabel
      Dim couleur As BarColor
      Dim i, j As Integer
      Dim ocs As Random
      Dim MaData(,) As Double
      Dim axisX As Chart3DAxis
      Dim axisY As Chart3DAxis
      Dim axisZ As Chart3DAxis
      Dim titleg, titleg2 As Title
      Dim group, group2 As Chart3DGroup
      Dim barre As Chart3DBar

      ' An exception at any step ends the method through the empty Catch. The chart then stays
      ' hidden, because it is made visible again only as the last step of the block.
      Try
        With MyPivotGraph3D
          .Visible = False

          axisX = .ChartArea.AxisX
          axisX.AutoMin = True
          axisX.Title = Me.RowTitle
          axisX.ValueLabels.Clear()
          axisX.AnnotationMethod = AnnotationMethodEnum.ValueLabels
          axisX.AutoMax = True

          ' The row count comes from the bounds of dimension 0, whatever its lower bound, so a
          ' Data array with rows 1 to 5 gives 5. This count caps how many X labels are added.
          nbLignes = Me.Data.GetUpperBound(0) - Me.Data.GetLowerBound(0) + 1

          ' A label is added for an index only while that index is below both the row count and
          ' RowLabels.Count, and it is placed at that index as its numeric value. So 5 rows with 3
          ' labels give labels at 0, 1 and 2.
          If Me.RowLabels IsNot Nothing AndAlso Me.RowLabels.Count > 0 Then
            For Indice = 0 To nbLignes - 1 Step 1
              If Indice < Me.RowLabels.Count Then
                xg1 = axisX.ValueLabels.AddNewLabel()
                xg1.NumericValue = Indice
                xg1.Text = Me.RowLabels(Indice).Text
              End If
            Next Indice
          End If

          axisX = Nothing

          axisY = .ChartArea.AxisY
          axisY.AutoMin = True
          axisY.Title = Me.ColumnTitle
          axisY.ValueLabels.Clear()
          axisY.AnnotationMethod = AnnotationMethodEnum.ValueLabels
          axisY.AutoMax = True

          ' The columns of Data give the Y axis the same treatment that the rows give the X axis,
          ' using ColLabels instead of RowLabels.
          nbColonnes = Me.Data.GetUpperBound(1) - Me.Data.GetLowerBound(1) + 1

          If Me.ColLabels IsNot Nothing AndAlso Me.ColLabels.Count > 0 Then
            For Indice = 0 To nbColonnes - 1 Step 1
              If Indice < Me.ColLabels.Count Then
                xg2 = axisY.ValueLabels.AddNewLabel()
                xg2.NumericValue = Indice
                xg2.Text = Me.ColLabels(Indice).Text
              End If
            Next Indice
          End If

          axisY = Nothing

          axisZ = .ChartArea.AxisZ
          axisZ.AnnotationMethod = AnnotationMethodEnum.Formatted
          axisZ.AnnoFormat = FormatEnum.NumericManual
          axisZ.Title = MyPivotGraph3D.Text
          axisZ.Max = Me.MaxValue

          ' Select Case True takes the first case that is true. A maximum of 2500 gives the K
          ' format, shown as 2.50 K, because the comma before the point divides by 1000. A maximum
          ' of exactly 1000, of zero, or below zero falls to "n".
          Select Case True
            Case axisZ.Max > 0 AndAlso axisZ.Max < 1000
              axisZ.AnnoFormatString = "#,#0.00"
            Case axisZ.Max > 1000 AndAlso axisZ.Max < 1000000.0
              axisZ.AnnoFormatString = "#,#0,.00 K"
            Case axisZ.Max >= 1000000.0
              axisZ.AnnoFormatString = "#,#0,,.00 M"
            Case Else
              axisZ.AnnoFormatString = "n"
          End Select

          axisZ = Nothing

          ' The header and footer are given text but are left hidden.
          titleg = .Header
          titleg.Text = "Graph 3D : " & MyPivotGraph3D.Text
          titleg.Visible = False
          titleg = Nothing

          titleg2 = .Footer
          titleg2.Text = "Graph 3D : " & MyPivotGraph3D.Text
          titleg2.Visible = False
          titleg2 = Nothing

          ' Both group and group2 are read from .ChartGroups.Group, so the elevation settings and
          ' the contour setting are applied to that same group property.
          group = .ChartGroups.Group
          group.Elevation.IsMeshed = False
          group.Elevation.IsTransparent = False
          group.Elevation.IsShaded = True
          group.Elevation.IsZoned = True
          group.Elevation.ShadedTopColor = Color.Blue
          group.Elevation.ShadedBottomColor = Color.LightBlue
          group.Elevation.Transparency = 255
          group = Nothing

          group2 = .ChartGroups.Group
          group2.Contour.IsContoured = True
          group2 = Nothing

          barre = .ChartGroups.Group.Bar
          ' Clearing first leaves a single bar colour, red, set for the bar at row 0, column 0.
          barre.BarColors.Clear()
          barre.TopFormat = BarFormatEnum.Rectangle
          barre.BottomFormat = BarFormatEnum.Rectangle
          barre.Offset = 0
          barre.ColumnWidth = 80
          barre.RowWidth = 80

          couleur = New BarColor()
          couleur.Color = Color.Red
          couleur.Row = 0
          couleur.Column = 0
          barre.BarColors.Add(couleur)
          barre = Nothing

          dataGrid = .ChartGroups.Group.ChartData.SetGrid

          ' With no grid data set, a 2 by 2 placeholder is built so that the chart has a grid to
          ' resize below. Column i = 0 is all zero. For i = 1, a cell is -5 times a random integer
          ' plus 2*j, so MaData(1, 1) is -5r + 2.
          If dataGrid Is Nothing Then
            ocs = New Random()
            MaData = New Double(1, 1) {}

            For i = 0 To 1
              For j = 0 To 1
                If i Mod 2 = 0 Then
                  MaData(j, i) = i * 5 * ocs.Next() + System.Math.Abs(2 * i * i * j)
                Else
                  MaData(j, i) = i * -5 * CDbl(ocs.Next()) + System.Math.Abs(2 * i * j)
                End If
              Next j
            Next i

            dataGrid = New Chart3DDataSetGrid(0, 0, 1, 1, MaData)
            .ChartGroups.Group.ChartData.Set = dataGrid
          End If

          ' The grid is read again so that both paths, the existing grid or the new placeholder,
          ' are filled the same way.
          dataGrid = .ChartGroups.Group.ChartData.SetGrid

          If dataGrid IsNot Nothing Then
            ' The grid is resized to the extent of Data, with unit steps starting at 0, before any
            ' value is set.
            dataGrid.ColumnCount = Me.Data.GetUpperBound(1) - Me.Data.GetLowerBound(1) + 1
            dataGrid.RowCount = Me.Data.GetUpperBound(0) - Me.Data.GetLowerBound(0) + 1
            dataGrid.MinX = 0
            dataGrid.MinY = 0
            dataGrid.RowDelta = 1
            dataGrid.ColumnDelta = 1

            For Indice = Me.Data.GetLowerBound(0) To Me.Data.GetUpperBound(0)
              For Colonne = Me.Data.GetLowerBound(1) To Me.Data.GetUpperBound(1)
                ' Each value lands one index lower in the grid than its place in Data, so Data(1,
                ' 1) goes to grid cell (0, 0).
                dataGrid.SetValue(Indice - 1, Colonne - 1, CDbl(Me.Data(Indice, Colonne)))
              Next Colonne
            Next Indice
          End If

          .Visible = True
        End With

      Catch ex As Exception
      End Try

    End Sub

End Class
End Namespace
