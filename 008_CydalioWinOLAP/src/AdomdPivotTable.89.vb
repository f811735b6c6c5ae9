' Turns the pivot table's eight sum and average insert options (top, bottom, left, right) into
' insert properties on the parser builder. It can then re-run the query built from those
' properties. The order is fixed: clear the old properties, add one for each enabled option, let
' the builder adjust them, then run the query.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports System.Windows.Forms

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable


    ''' <summary>
    ''' When myCheck is False, the properties are refreshed but no query runs.
    ''' </summary>
    Protected Overrides Sub OnInsertPropertyChanged(Optional ByVal myCheck As Boolean = True)

        Dim keystr As String
        Dim bcheck As Boolean
        ' With no parser builder there is nothing to configure, so the method exits before
        ' changing anything.
        bcheck = ParserBuilder Is Nothing
        If bcheck Then
            Return
        End If

        ' Clearing first drops options that were switched off, because only options that are True
        ' get re-added below.
        ParserBuilder.InsertProperties.Clear()

        bcheck = InsertSumTop
        If bcheck Then
            ParserBuilder.InsertProperties.SetProperty("InsertSumTop", GetType(Boolean), True)
        End If
        bcheck = InsertSumBottom
        If bcheck Then
            ParserBuilder.InsertProperties.SetProperty("InsertSumBottom", GetType(Boolean), True)
        End If
        bcheck = InsertSumLeft
        If bcheck Then
            ParserBuilder.InsertProperties.SetProperty("InsertSumLeft", GetType(Boolean), True)
        End If
        bcheck = InsertSumRight
        If bcheck Then
            ParserBuilder.InsertProperties.SetProperty("InsertSumRight", GetType(Boolean), True)
        End If
        bcheck = InsertAverageTop
        If bcheck Then
            ParserBuilder.InsertProperties.SetProperty("InsertAverageTop", GetType(Boolean), True)
        End If
        bcheck = InsertAverageBottom
        If bcheck Then
            ParserBuilder.InsertProperties.SetProperty("InsertAverageBottom", GetType(Boolean), True)
        End If
        bcheck = InsertAverageLeft
        If bcheck Then
            ParserBuilder.InsertProperties.SetProperty("InsertAverageLeft", GetType(Boolean), True)
        End If
        bcheck = InsertAverageRight
        If bcheck Then
            ParserBuilder.InsertProperties.SetProperty("InsertAverageRight", GetType(Boolean), True)
        End If

        ' AdjustInsertProperties must follow the property adds so the query reflects the current options.
        ParserBuilder.AdjustInsertProperties()

        bcheck = myCheck
        If bcheck Then
            keystr = String.Empty
            ' The query text is mvarParserBuilder converted to a string; if that is Nothing or
            ' empty, ExecuteQuery is skipped.
            keystr = CStr(mvarParserBuilder)
            bcheck = Not String.IsNullOrEmpty(keystr)
            If bcheck Then
                ExecuteQuery(keystr, False)
            End If
        End If

    End Sub





End Class
