''' <summary>
''' Wraps printing paper sizes and paper sources so lists can show them by name, since ToString
''' returns the paper or source name. For paper sizes, it also reports dimensions in millimetres or
''' inches, depending on whether the current region is metric. CVPaperSizes is a plain list of these
''' size wrappers, and each wrapper exposes the object its constructor received.
''' </summary>
Public Class CVPaperSize

    Private mvarPaperSize As Printing.PaperSize

    Public Overrides Function ToString() As String
        Return mvarPaperSize.PaperName
    End Function

    Public ReadOnly Property PaperSize() As Printing.PaperSize
        Get
            Return mvarPaperSize
        End Get
    End Property

    Public ReadOnly Property Width() As Double
        Get
            ' The width in Display units (hundredths of an inch) becomes hundredths of a
            ' millimetre, then millimetres rounded to two places. For example, 850 becomes 21590
            ' and then 215.9. Outside metric regions, 850 becomes 8.5 inches.
            If System.Globalization.RegionInfo.CurrentRegion.IsMetric Then
                Return CDbl(Math.Round(CDec(
                    Printing.PrinterUnitConvert.Convert(
                        PaperSize.Width,
                        Printing.PrinterUnit.Display,
                        Printing.PrinterUnit.HundredthsOfAMillimeter
                    ) * 0.01), 2
                ))
            Else
                Return PaperSize.Width * 0.01
            End If
        End Get
    End Property

    Public ReadOnly Property Height() As Double
        Get
            ' Converted like Width, so a height of 1100 gives 279.4 mm or 11 inches.
            If System.Globalization.RegionInfo.CurrentRegion.IsMetric Then
                Return CDbl(Math.Round(CDec(
                    Printing.PrinterUnitConvert.Convert(
                        PaperSize.Height,
                        Printing.PrinterUnit.Display,
                        Printing.PrinterUnit.HundredthsOfAMillimeter
                    ) * 0.01), 2
                ))
            Else
                Return PaperSize.Height * 0.01
            End If
        End Get
    End Property

    Public Sub New(ByVal MyPaperSize As Printing.PaperSize)
        mvarPaperSize = MyPaperSize
    End Sub
End Class

Public Class CVPaperSizes
    Inherits List(Of CVPaperSize)
End Class

Public Class CVPaperSource

    Private mvarPaperSource As Printing.PaperSource

    Public Overrides Function ToString() As String
        Return mvarPaperSource.SourceName
    End Function

    Public ReadOnly Property PaperSource() As Printing.PaperSource
        Get
            Return mvarPaperSource
        End Get
    End Property

    Public Sub New(ByVal MyPaperSource As Printing.PaperSource)
        mvarPaperSource = MyPaperSource
    End Sub
End Class
