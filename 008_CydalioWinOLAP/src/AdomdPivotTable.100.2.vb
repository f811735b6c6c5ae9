Imports Cydalio.Olap.Data
Imports Connectors = Cydalio.Connectors.Olap

Imports AdomdClient = Microsoft.AnalysisServices.AdomdClient

Imports System.Runtime.CompilerServices

Public Class AdomdPivotTable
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


    ''' <param name="MyObject">Info del CM a mostrar en la celda (Member, cualquier nivel; o Cell para el propio valor de la medida)</param>
    <MethodImpl(MethodImplOptions.NoInlining)> Private Function GetStaticMemberFromObject(MyObject As Object, Optional MyTP As String = "CSM") As Object
        Dim myEmptyArea As StaticEmptyArea
        Dim myMember As AdomdClient.Member
        Dim myStaticMember As StaticMember
        Dim myPivotMember As StaticPivotMember
        Dim myInnerMember As AdomdClient.Member
        Dim myInnerStaticMember As StaticMember
        Dim myPivotHierarchy As PivotHierarchy
        Dim myStaticHierarchy As StaticHierarchy
        Dim myPivotLevel, myStaticLevel As StaticLevel
        Dim myHierarchy As AdomdClient.Hierarchy
        Dim myCubeHierarchy As StaticHierarchy
        Dim myCell As AdomdClient.Cell
        Dim myStaticCell As StaticCell
        Select Case True
            Case MyObject Is Nothing
                myEmptyArea = New StaticEmptyArea
                Return myEmptyArea
            Case MyObject.GetType Is GetType(AdomdClient.Member)
                myStaticMember = New StaticMember
                myMember = CType(MyObject, AdomdClient.Member)
                ' TP is set only on this path; pivot members and their inner members keep the
                ' StaticMember default.
                myStaticMember.TP = MyTP
                myStaticMember.CP = myMember.Caption
                myStaticMember.UN = myMember.UniqueName
                myStaticMember.LN = myMember.LevelName
                myStaticMember.LD = myMember.LevelDepth
                ' ChildCount above Int32.MaxValue makes CInt throw OverflowException.
                myStaticMember.CC = CInt(myMember.ChildCount)
                Return myStaticMember
            Case MyObject.GetType Is GetType(PivotMember)
                myPivotMember = New StaticPivotMember
                myPivotMember.CP = CType(MyObject, PivotMember).CP
                myPivotMember.UN = CType(MyObject, PivotMember).UN
                ' LN holds the level unique name here, whereas the AdomdClient.Member path
                ' stores LevelName.
                myPivotMember.LN = CType(MyObject, PivotMember).Level.UN
                myPivotMember.LD = CType(MyObject, PivotMember).Level.LD
                ' The inner member is copied only when it is exactly an AdomdClient.Member;
                ' otherwise StaticMember is left unset.
                If CType(MyObject, PivotMember).Member IsNot Nothing AndAlso CType(MyObject, PivotMember).Member.GetType Is GetType(AdomdClient.Member) Then
                    myInnerMember = CType(CType(MyObject, PivotMember).Member, AdomdClient.Member)
                    myInnerStaticMember = New StaticMember
                    myInnerStaticMember.CP = myInnerMember.Caption
                    myInnerStaticMember.UN = myInnerMember.UniqueName
                    myInnerStaticMember.LN = myInnerMember.LevelName
                    myInnerStaticMember.LD = myInnerMember.LevelDepth
                    myInnerStaticMember.CC = CInt(myInnerMember.ChildCount)
                    myPivotMember.StaticMember = myInnerStaticMember
                End If
                Return myPivotMember
            Case MyObject.GetType Is GetType(PivotHierarchy)
                myStaticHierarchy = New StaticHierarchy
                myPivotHierarchy = CType(MyObject, PivotHierarchy)
                myStaticHierarchy.CP = myPivotHierarchy.Hierarchy.CP
                ' Requires Hierarchy and its Dimension to be non-null; DN is filled only on
                ' this path, not for AdomdClient.Hierarchy objects.
                myStaticHierarchy.DN = myPivotHierarchy.Hierarchy.Dimension.UN
                myStaticHierarchy.UN = myPivotHierarchy.UN
                Return myStaticHierarchy
            Case MyObject.GetType Is GetType(PivotLevel)
                myPivotLevel = New StaticLevel
                myPivotLevel.CP = CType(MyObject, PivotLevel).Level.CP
                myPivotLevel.UN = CType(MyObject, PivotLevel).Level.UN
                myPivotLevel.LD = CType(MyObject, PivotLevel).Level.LD
                Return myPivotLevel
            Case MyObject.GetType Is GetType(Connectors.Level)
                myStaticLevel = New StaticLevel
                myStaticLevel.CP = CType(MyObject, Connectors.Level).CP
                myStaticLevel.UN = CType(MyObject, Connectors.Level).UN
                myStaticLevel.LD = CType(MyObject, Connectors.Level).LD
                Return myStaticLevel
            Case MyObject.GetType Is GetType(AdomdClient.Hierarchy)
                myCubeHierarchy = New StaticHierarchy
                myHierarchy = CType(MyObject, AdomdClient.Hierarchy)
                myCubeHierarchy.CP = myHierarchy.Caption
                myCubeHierarchy.UN = myHierarchy.UniqueName
                Return myCubeHierarchy
            Case MyObject.GetType Is GetType(AdomdClient.Cell)
                myStaticCell = New StaticCell
                myCell = CType(MyObject, AdomdClient.Cell)
                If myCell IsNot Nothing Then
                    ' A null cell value still returns a StaticCell, with VA, CV, FV and DT
                    ' left at their defaults.
                    If myCell.Value IsNot Nothing Then
                        myStaticCell.VA = myCell.Value
                        myStaticCell.CV = myCell.Value
                        myStaticCell.FV = myCell.FormattedValue
                        ' String is matched before the IsNumeric fallback, so numeric text
                        ' such as "12" stays DbType.String; only unlisted types that pass
                        ' IsNumeric become Double, and the rest keep the default DT.
                        Select Case True
                            Case myCell.Value.GetType Is GetType(Boolean)
                                myStaticCell.DT = System.Data.DbType.Boolean
                            Case myCell.Value.GetType Is GetType(String)
                                myStaticCell.DT = System.Data.DbType.String
                            Case myCell.Value.GetType Is GetType(Double)
                                myStaticCell.DT = System.Data.DbType.Double
                            Case myCell.Value.GetType Is GetType(Decimal)
                                myStaticCell.DT = System.Data.DbType.Decimal
                            Case myCell.Value.GetType Is GetType(Single)
                                myStaticCell.DT = System.Data.DbType.Single
                            Case myCell.Value.GetType Is GetType(Short)
                                myStaticCell.DT = System.Data.DbType.Int16
                            Case myCell.Value.GetType Is GetType(Integer)
                                myStaticCell.DT = System.Data.DbType.Int32
                            Case myCell.Value.GetType Is GetType(Long)
                                myStaticCell.DT = System.Data.DbType.Int64
                            Case myCell.Value.GetType Is GetType(UShort)
                                myStaticCell.DT = System.Data.DbType.UInt16
                            Case myCell.Value.GetType Is GetType(UInteger)
                                myStaticCell.DT = System.Data.DbType.UInt32
                            Case myCell.Value.GetType Is GetType(ULong)
                                myStaticCell.DT = System.Data.DbType.UInt64
                            Case myCell.Value.GetType Is GetType(Byte)
                                myStaticCell.DT = System.Data.DbType.Byte
                            Case myCell.Value.GetType Is GetType(SByte)
                                myStaticCell.DT = System.Data.DbType.SByte
                            Case myCell.Value.GetType Is GetType(DateTime)
                                myStaticCell.DT = System.Data.DbType.DateTime
                            Case myCell.Value.GetType Is GetType(Guid)
                                myStaticCell.DT = System.Data.DbType.Guid
                            Case Else
                                If IsNumeric(myCell.Value) Then
                                    myStaticCell.DT = System.Data.DbType.Double
                                End If
                        End Select
                    End If
                End If
                Return myStaticCell
        End Select
        Return New StaticEmptyArea
    End Function

End Class
