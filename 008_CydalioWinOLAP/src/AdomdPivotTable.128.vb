Imports System.Text

Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits PivotTable


    Private Sub ParseParserBuilder(ByVal MyParserBuilder As ParserBuilder)
        Dim str As String

        If Me.Cube Is Nothing Then
            Exit Sub
        End If

        str = CStr(MyParserBuilder)
        mvarParserBuilder = MyParserBuilder

        If mvarParserBuilder Is Nothing Then
            mvarParserBuilder = New ParserBuilder(Me.Cube)
            mvarParserBuilder.PrepareDefaultParserObjects()
        End If

        If String.IsNullOrEmpty(str) Then
            str = mvarParserBuilder.DefaultMdx
        End If

        ' If there is still no MDX, the existing pivot data is kept.
        If Not String.IsNullOrEmpty(str) Then
            mvarPivotData = New PivotData(Me.Cube, str, False)
        End If
    End Sub




End Class
