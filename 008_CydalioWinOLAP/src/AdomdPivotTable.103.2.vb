' Partial class of the ADOMD pivot table that swaps its cube, rewrites its MDX from user-edited
' parameters, replays the latest history entry and reports or cancels the running query. The
' methods share the parser builder, the data source, the current result object in Cube and the
' history list with its mvarHistoryOn flag. A new or re-run query goes either straight to a fresh
' AdomdMDXResult (ChangeDataSource) or through ExecuteQuery (ExecuteParameters, RefreshQuery).
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design

Imports Microsoft.AnalysisServices.AdomdClient

Imports Cydalio.Solutions
Imports Cydalio.OlapParser
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.Olap.Data

Imports System.Text

''' <summary>
''' Classe destinata alla visualizzazione dei dati
''' </summary>
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Modifica la sorgente dati della tabella pivot.
    ''' </summary>
    Public Overrides Sub ChangeDataSource(ByVal MyDataSource As Solutions.DataSource)
        Dim mdx As String

        Try

            If MyDataSource Is Nothing Then Exit Sub
            ' A source that is not a Cube makes DirectCast throw, and the outer Catch swallows it,
            ' so the method just returns.
            If DirectCast(MyDataSource, Cube) Is Nothing Then Exit Sub

            If mvarParserBuilder Is Nothing Then Exit Sub

            ' The current builder is rebuilt against the new cube; nothing is replaced unless the
            ' resulting MDX is non-empty.
            Dim lParserBuilder As ParserBuilder = mvarParserBuilder.ChangeDataSource(DirectCast(MyDataSource, Cube), True)

            mdx = lParserBuilder.ToString()

            If String.IsNullOrEmpty(mdx) = False Then

                mvarIsDisplayAvailable = False

                Try
                    mvarDataSource = MyDataSource

                    ' The stored builder is a clone of the rebuilt one.
                    mvarParserBuilder = lParserBuilder.Clone(True)

                    If Me.PivotData IsNot Nothing Then

                        Me.PivotData.ChangeCube(DirectCast(mvarDataSource, Cube))

                    End If

                    If Me.Cube IsNot Nothing Then

                        ' The previous result is closed before a new one for the new cube takes
                        ' its place.
                        Me.Cube.Close()

                    End If

                    Me.Cube = New AdomdMDXResult(DirectCast(MyDataSource, Cube))

                    Me.Cube.MDX = mdx
                    Me.Cube.IsCancelled = False
                    ' Configured to run asynchronously and raise events, using the cache.
                    Me.Cube.Asynchronous = True
                    Me.Cube.RaiseEvents = True
                    Me.Cube.UseCache = True
                    Me.Cube.Execute()

                    System.Threading.Thread.Sleep(200)

                Catch ex As Exception

                End Try

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Puts each parameter's text box back to its value where they differ; parameters with an empty
    ''' value are left as typed.
    ''' </summary>
    Private Sub ResetParameters()

        If mvarParameters.Count <= 0 Then Exit Sub

        For Each lParam As PivotParameter In Me.mvarParameters
            If String.IsNullOrEmpty(lParam.GetValue) = True Then Continue For

            If lParam.GetTextBoxText = lParam.GetValue Then Continue For

            lParam.SetTextBoxText(lParam.GetValue)
        Next
    End Sub

    Public Overrides Sub ExecuteParameters()
        Dim mdx As String
        Dim lIndexFound As Integer
        Dim lOccurrence As Integer
        Dim lLength As Integer
        Dim lPosition As Integer
        Dim strBldr As StringBuilder

        If mvarParameters.Count <= 0 Then Exit Sub

        mdx = Me.MDX

        'Replacing old parameter with the new parameter (substituting value or members)
        For Each lParam As PivotParameter In Me.mvarParameters

            ' A parameter whose text box still matches its value has nothing to substitute.
            If lParam.GetTextBoxText = lParam.GetValue Then Continue For

            lIndexFound = 0
            lOccurrence = 0
            lPosition = 0

            Do
                ' Case-insensitive search that restarts one past the last hit and counts hits
                ' until the wanted occurrence, e.g. text "x" in "A x B x" with occurrence 2 hits
                ' 3, then 7, so lPosition is 7.
                lIndexFound = InStr(lIndexFound + 1, UCase(mdx), UCase(lParam.GetTextBoxText), CompareMethod.Binary)

                If lIndexFound <= 0 Then Exit Do

                lOccurrence += 1

                If lParam.GetOccurrence = lOccurrence Then
                    lPosition = lIndexFound
                    Exit Do
                End If
            Loop

            If lPosition > 0 Then

                lLength = Len(lParam.GetTextBoxText)

                'change old with new parameter
                If lParam.GetSubstituteType = PivotParameterSubstituteEnum.Member Then

                    strBldr = New StringBuilder(String.Empty)
                    ' Member substitution splices only that occurrence: with lPosition 7 and
                    ' length 1, Left gives the first 6 characters and Mid resumes at 8.
                    strBldr.Append(Strings.Left(mdx, lPosition - 1))
                    strBldr.Append(lParam.GetValue)
                    strBldr.Append(Mid(mdx, lPosition + lLength))

                    mdx = strBldr.ToString()

                Else

                    ' Otherwise every case-sensitive match of the text is replaced, but only if
                    ' the occurrence search above found a position.
                    mdx = Replace(mdx, lParam.GetTextBoxText, lParam.GetValue, 1, -1, CompareMethod.Binary)

                End If

            End If

        Next

        If String.IsNullOrEmpty(mdx) = False Then

            ExecuteQuery(mdx, True)

        End If

    End Sub

    Public Overrides Sub RefreshQuery()
        If mvarHistory.Count <= 0 Then Exit Sub

        mvarHistoryOn = False

        Try
            ' Only the latest history entry is replayed.
            Dim lPos As Integer = mvarHistory.Count - 1

            Dim lPivotHistory As PivotHistory = mvarHistory(lPos)

            If lPivotHistory Is Nothing Then
                ' History recording is switched back on at every exit that does not reach
                ' ExecuteQuery, including failures.
                mvarHistoryOn = True
                Exit Sub
            End If

            If lPivotHistory.Parser Is Nothing Then
                mvarHistoryOn = True
                Exit Sub
            End If

            mvarCurrentHistoryIndex = lPivotHistory.CurrentIndex

            ' An exact type match, so a parser whose type derives from ParserBuilder is not
            ' replayed.
            If (lPivotHistory.Parser.GetType Is GetType(ParserBuilder)) = True Then

                If lPivotHistory.DataSource Is Nothing = False Then mvarDataSource = DirectCast(lPivotHistory.DataSource, Solutions.DataSource)

                ' Works on a clone rather than on the parser stored in history.
                mvarParserBuilder = DirectCast(lPivotHistory.Parser, ParserBuilder).Clone(True)

                Dim mdx As String = mvarParserBuilder.ToString

                If String.IsNullOrEmpty(mdx) = False Then

                    ExecuteQuery(mdx, False)

                Else
                    mvarHistoryOn = True

                End If

            Else
                mvarHistoryOn = True

            End If

        Catch ex As Exception
            mvarHistoryOn = True

        Finally

        End Try
    End Sub

    Public Overrides ReadOnly Property IsExecuting() As Boolean
        Get
            Try
                ' Any failure, such as a result that is not an AdomdMDXResult, falls through to
                ' False, as does having no result.
                If Me.Cube IsNot Nothing Then Return DirectCast(Me.Cube, AdomdMDXResult).Executing

            Catch ex As Exception

            End Try

            Return False
        End Get
    End Property

    Public Overrides Sub CancelQuery()
        Try
            ' Cancels only the current result; errors are ignored.
            If Me.Cube IsNot Nothing Then DirectCast(Me.Cube, AdomdMDXResult).Cancel()

        Catch ex As Exception

        End Try
    End Sub

End Class
