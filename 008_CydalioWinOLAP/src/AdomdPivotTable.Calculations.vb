' Picks a measure caption not yet in the cube, adding the lowest free number to the given name
' when that name is taken.
Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Conext Menu Events (Custom Measure) "


#End Region

#Region " Menu Click Events (Member Contet Menu) "

    ' function return the rago for % to Parent
    ' ie % of Country and % of Country 1, 2, 3, 4, 10, 100, 1000

    Protected Function GetPercentToParentCaption(ByVal MyCaption As String) As String

        Dim i As Integer
        Dim strResult As String

        strResult = MyCaption

        ' An unused caption comes back unchanged, so "Country" is returned as is if the lookup
        ' gives Nothing.
        If Me.Cube.Measures.Item("[Measures].[" & strResult & "]") Is Nothing Then
            Return strResult
        End If

        ' With "Country" and "Country 1" taken, this loop returns "Country 2".
        For i = 1 To 100000

            ' try countryParent 1
            If Me.Cube.Measures.Item("[Measures].[" & strResult & " " & i.ToString & "]") Is Nothing Then
                Return strResult & " " & i.ToString
            End If

        Next

        ' Reached only when suffixes 1 through 100000 are all taken, and then the bare caption is
        ' returned.
        Return strResult

    End Function

#End Region

#Region " Olap Engine changesDissolve Measures "


#End Region


End Class
