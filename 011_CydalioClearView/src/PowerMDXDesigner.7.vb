' Edits OLAP parser functions for the report designer through a modal dialog. The edited function
' is read back only when the user confirms, and the dialog is disposed on every exit path. Both
' parser builder members return Nothing whatever they are given.
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser

Partial Public Class PowerMDXDesigner
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar, Cydalio.Common.ISuperToolTip, IDesignOlapReport, Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Solutions.IQueryHistory, Cydalio.Common.ILicense, Cydalio.Common.IImageList, Cydalio.Common.IColorSchema

#Region "Parser Builder"

#Region "Function"

    Public Function EditParserFunction(ByVal MyParserFunction As ParserFunction) As ParserFunction Implements IDesignOlapReport.EditParserFunction

        Dim FormFunctions As Cydalio.Win.OLAP.Source.FormFunctions = Nothing
        Dim MyTempParserFunction As ParserFunction
        Dim OK As Boolean

        Try

            ' The dialog is built over the current Cube, starting from the passed-in function, and
            ' styled with the form's color schema.
            FormFunctions = New Cydalio.Win.OLAP.Source.FormFunctions(Cube, MyParserFunction, Me.ColorSchema)

            Dim DR As DialogResult
            DR = FormFunctions.ShowDialog(Me)
            ' Any result other than OK, such as Cancel or closing the window, returns Nothing
            ' instead of a function, so callers must check for it.
            If (DR = Windows.Forms.DialogResult.OK) Then
                MyTempParserFunction = FormFunctions.ParserFunction
                OK = FormFunctions.DialogOk
                Return MyTempParserFunction
            Else
                Return Nothing

            End If

        Finally

            ' The null check matters when the constructor throws and no dialog exists to dispose.
            If Not FormFunctions Is Nothing Then

                FormFunctions.Dispose()

            End If

        End Try

    End Function

#End Region

    Public Function GetParserBuilder() As ParserBuilder Implements IDesignOlapReport.GetParserBuilder

        Return Nothing

    End Function

    ''' <summary>
    ''' Returns Nothing whatever builder is passed in.
    ''' </summary>
    Public Function EditParserBuilder(ByVal MyParserBuilder As ParserBuilder) As ParserBuilder Implements IDesignOlapReport.EditParserBuilder

        Return Nothing

    End Function

#End Region

End Class
