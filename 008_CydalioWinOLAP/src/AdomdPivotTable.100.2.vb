Imports Cydalio.Olap.Data
Imports Connectors = Cydalio.Connectors.Olap

Imports AdomdClient = Microsoft.AnalysisServices.AdomdClient

Imports System.Runtime.CompilerServices

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Dispatch compares exact runtime types, so a subclass of any listed type matches no case
    ''' and the cell keeps its previous caption, data and style.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> Private Sub SetSmartDisplay(MyRow As Int32, MyCol As Int32, MyData As Object)
        Dim myMember As StaticMember
        Select Case True
            ' Nothing and StaticEmptyArea both render as a blank cell in row header style,
            ' with no data stored.
            Case MyData Is Nothing
                Me.SetCellCaption(MyRow, MyCol, String.Empty)
                Me.SetCellStyle(MyRow, MyCol, Me.StyleSheets.Item("FixedRowHeaderStyle"))
            Case MyData.GetType Is GetType(StaticEmptyArea)
                Me.SetCellCaption(MyRow, MyCol, String.Empty)
                Me.SetCellStyle(MyRow, MyCol, Me.StyleSheets.Item("FixedRowHeaderStyle"))
            Case MyData.GetType Is GetType(StaticHierarchy)
                ' The hierarchy caption gets one leading space.
                Me.SetCellCaption(MyRow, MyCol, " " & CType(MyData, StaticHierarchy).CP)
                Me.SetCellData(MyRow, MyCol, MyData)
                Me.SetCellStyle(MyRow, MyCol, Me.StyleSheets.Item("FixedRowHeaderStyle"))
                Me.SetCellImage(MyRow, MyCol, Me.ImageList.Images(55))
            Case MyData.GetType Is GetType(StaticMember)
                myMember = CType(MyData, StaticMember)
                ' Depth 0 is the All level and gets no prefix; depth 2 with caption "Spain"
                ' shows as "· · Spain".
                If myMember.LD > 0 Then
                    Me.SetCellCaption(MyRow, MyCol, GetLevelTokenSpace(myMember.LD, "· ") & myMember.CP)
                Else
                    Me.SetCellCaption(MyRow, MyCol, myMember.CP)
                End If
                Me.SetCellData(MyRow, MyCol, MyData)
                ' Only the "RSM" tag selects the column header style; any other tag, including
                ' the "CSM" default from GetStaticMemberFromObject, uses the row header style.
                If myMember.TP = "RSM" Then
                    Me.SetCellStyle(MyRow, MyCol, Me.StyleSheets.Item("FixedColumnHeaderStyle"))
                Else
                    Me.SetCellStyle(MyRow, MyCol, Me.StyleSheets.Item("FixedRowHeaderStyle"))
                End If
                If Not String.IsNullOrEmpty(myMember.UN) Then
                    ' The measures icon appears only when the unique name is exactly
                    ' "[Measures]", compared ordinally and case-sensitively.
                    If String.Equals(myMember.UN, "[Measures]") Then
                        Me.SetCellImage(MyRow, MyCol, Me.ImageList.Images(75))
                    End If
                End If
            Case MyData.GetType Is GetType(StaticCell)
                'TODO: apply data type formats
                Me.SetCellCaption(MyRow, MyCol, CType(MyData, StaticCell).FV)
                Me.SetCellData(MyRow, MyCol, MyData)
                Me.SetCellStyle(MyRow, MyCol, Me.StyleSheets.Item("DataStyle"))
        End Select
    End Sub

    ''' <summary>
    ''' Devuelve un string con los espacios a antepones en función de la profundidad de un current member, según la tabla de niveles del cubo MD.
    ''' </summary>
    ''' <param name="MyDepth">Profundidad del objeto en el árbol OLAP a representar. Basado en cero para el nivel All, o sea que hay MyDepth + 1 niveles.</param>
    ''' <param name="MyDelimiter">Delimitador que se antepondrá en cada nivel de la jerarquía MD.</param>
    ''' <returns>String con el CM a representar.</returns>
    ''' <remarks>Nunca devuelve null.</remarks>
    <MethodImpl(MethodImplOptions.NoInlining)> Private Function GetLevelTokenSpace(MyDepth As Int32, Optional MyDelimiter As String = " ") As String
        Dim mySpace As String
        'US5988: Caption del nivel All no debe tener espacio implícito
        mySpace = String.Empty
        If MyDepth <> 0 Then
            ' Builds one delimiter per depth step, so depth 3 with "· " gives "· · · "; a
            ' negative depth runs no iterations and returns an empty string.
            For i As Int32 = 1 To MyDepth
                mySpace = mySpace & MyDelimiter
            Next
        Else
            Return String.Empty
        End If
        Return mySpace
    End Function



End Class
