' Builds tooltip text for a pivot grid cell from the captions of the row members that
' GetDrillDownElements_Row returns for the given row. Captions are joined into a "Rows  : " block
' with each later caption on its own indented line, and an empty string is returned when no
' members are found.
Imports System.Drawing
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common.Win.Reporting
Imports Cydalio.Common.Reporting
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapServer.Adomd
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable


#Region " Tooltip "



    Friend Overloads Function GetToolStripString(ByVal MyRowIndex As Integer, ByVal MyColIndex As Integer) As String
        Dim MyResult As String
        Dim MyToolString As String
        Dim MyRowsMember As AdomdMembers
        Dim MyAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member

        MyResult = ""
        MyToolString = ""

        'Label Member
        MyRowsMember = GetDrillDownElements_Row(MyRowIndex, False)

        ' The Do loop runs once. Each Exit Do is an early way out that leaves MyResult empty.
        Do
            If MyRowsMember Is Nothing Then
                Exit Do
            End If

            If MyRowsMember.Count <= 0 Then
                Exit Do
            End If

            For Each MyAdomdMember In MyRowsMember
                MyToolString = MyToolString & MyAdomdMember.Caption & "|"
            Next

            If String.IsNullOrEmpty(MyToolString) Then
                Exit Do
            End If

            ' Drops the "|" added after the last caption, so "A|B|" becomes "A|B".
            MyToolString = Strings.Left(MyToolString, Len(MyToolString) - 1)
            MyToolString = "Rows  : " & MyToolString
            ' Each separator becomes a line break plus spaces, so later captions line up under the
            ' first one.
            MyToolString = Replace(MyToolString, "|", vbCrLf & "            ")

            MyResult = MyResult & MyToolString & vbCrLf
            Exit Do
        Loop

        Return MyResult
    End Function


#End Region

End Class
