' Collects one report sheet from each SheetSource in CVReportSheets, in collection order, and
' either returns the collection or passes it to AddReports to open a window. Saving goes through
' the Save overload, using mvarSolutionFile.
Imports Cydalio.Solutions

Partial Public Class DockMultiReport
    Inherits Win.OLAP.Source.CVMultiReport

    Public Overrides Function GetReportSheetTypes() As Solutions.ReportSheetTypes

        Try

            Dim mySheets As New ReportSheetTypes

            If Me.CVReportSheets.Count > 0 Then

                For Each mySheet As SheetSource In Me.CVReportSheets
                    ' A single failing GetReportSheet call abandons the whole collection, not just
                    ' that sheet.
                    mySheets.Add(mySheet.GetReportSheet())
                Next

            End If

            ' An empty sheet list or a failure gives Nothing, never an empty collection.
            If mySheets.Count > 0 Then Return mySheets

        Catch Ex As Exception
            Return Nothing
        End Try

        Return Nothing

    End Function


    Public Overrides Sub NewWindow()

        Try

            Dim mySheets As New ReportSheetTypes

            If Me.CVReportSheets.Count > 0 Then

                For Each mySheet As SheetSource In Me.CVReportSheets
                    ' Sheets are built here the same way as in GetReportSheetTypes.
                    mySheets.Add(mySheet.GetReportSheet())
                Next

            End If

            ' With no sheets, no window is opened, and errors are swallowed.
            If mySheets.Count > 0 Then Me.AddReports(mySheets)

        Catch
        End Try

    End Sub


    Public Overrides Sub Save()
        Me.Save(mvarSolutionFile)
    End Sub


    ''' <summary>
    ''' This override does nothing, so a language reset leaves this report unchanged.
    ''' </summary>
    Public Overrides Sub ResetLanguage()
    End Sub

End Class
