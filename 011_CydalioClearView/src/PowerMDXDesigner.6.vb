' Opens a modal FormFunctions dialog over this form's cube and colour schema, seeded with an
' optional function name, and returns the ParserFunction it produced through the IDesignOlapReport
' contract.
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.OLAP

Partial Public Class PowerMDXDesigner
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Common.ISuperToolTip, Cydalio.Solutions.IQueryHistory, Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Common.ILicense
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.IImageList
    Implements IDesignOlapReport
    Implements IStatusBar


    ''' <summary>
    ''' Returns Nothing unless the dialog was saved.
    ''' </summary>
    Public Function GetParserFunction(Optional ByVal MyFunctionName As String = "") As ParserFunction Implements IDesignOlapReport.GetParserFunction

        Dim MyFunctionParser As ParserFunction
        Dim mvarFunctions As FormFunctions
        Dim mvarFlag As Boolean

        MyFunctionParser = Nothing

        ' The optional name is forwarded unchanged, so the default empty string reaches the dialog
        ' as is; the other arguments are always Nothing or empty strings.
        mvarFunctions = New FormFunctions(Me.Cube, Me.ColorSchema, Nothing, MyFunctionName, "", "")

        ' The dialog is disposed in Finally even if showing it throws.
        Try
            mvarFunctions.ShowDialog(Me)
            If mvarFunctions.DialogOk Then
                ' The result is read here, before Finally disposes the dialog, because it comes
                ' from the dialog's own property.
                MyFunctionParser = mvarFunctions.ParserFunction
            End If
        Finally
            mvarFlag = Not mvarFunctions Is Nothing
            If mvarFlag Then mvarFunctions.Dispose()
        End Try

        GetParserFunction = MyFunctionParser

    End Function

End Class
