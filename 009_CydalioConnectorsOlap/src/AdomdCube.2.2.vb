' Builds this cube's dimension list from the server cube definition held in ServerCube. For each
' server dimension it creates a local Dimension and copies over captions, counts, the
' last-processed time and the typed schema properties it recognises. It optionally fills in that
' dimension's hierarchies through ExtractHierarchies, then appends the dimension to
' mvarDimensions. Only dimensions with at least one hierarchy are appended, and nothing here
' clears mvarDimensions before appending.
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdCube : Inherits Cube

#Region " Dimensions Collection "

    ''' <summary>
    ''' When MyExtractHierarchies is False, each qualifying dimension is still appended but its
    ''' hierarchies are left unfilled. Leaving it at the default True makes ExtractHierarchies run
    ''' once per dimension that has hierarchies.
    ''' </summary>
    Friend Sub ExtractDimensions(Optional ByVal MyExtractHierarchies As Boolean = True)
        Dim CubeDef As Microsoft.AnalysisServices.AdomdClient.CubeDef
        Dim Dimension As Microsoft.AnalysisServices.AdomdClient.Dimension
        Dim pDimension As Dimension
        Dim Prop As Microsoft.AnalysisServices.AdomdClient.Property
        Dim Cube As Cube
        ' A Nothing ServerCube casts to Nothing, so the method then returns without adding
        ' anything.
        CubeDef = CType(Me.ServerCube, Microsoft.AnalysisServices.AdomdClient.CubeDef)

        If Not (CubeDef Is Nothing) Then
            If Not CubeDef.Dimensions Is Nothing Then
                If CubeDef.Dimensions.Count > 0 Then
                    For Each Dimension In CubeDef.Dimensions
                        Cube = Me
                        ' The cube is passed as the parent, so every new Dimension belongs to this
                        ' AdomdCube.
                        pDimension = New Dimension(Cube, Dimension.Name, Dimension.UniqueName)

                        ' Inside this With block, members with a leading dot come from the server
                        ' dimension, while pDimension members are the local copy being filled.
                        With Dimension
                            pDimension.ServerDimension = Dimension
                            pDimension.Caption = .Caption
                            pDimension.Description = .Description
                            pDimension.HierarchyCount = .Hierarchies.Count
                            pDimension.LastProcessed = .LastProcessed
                            ' Nothing in this method sets IsTime to True, whatever the server's
                            ' DIMENSION_TYPE is.
                            pDimension.IsTime = False
                            If .Hierarchies.Count > 0 Then
                                ' The shared flag is taken from the first hierarchy's
                                ' DIMENSION_IS_SHARED property, so a dimension with no hierarchies
                                ' keeps its default for IsShared.
                                pDimension.IsShared = CBool(.Hierarchies(0).Properties("DIMENSION_IS_SHARED").Value)
                            End If

                            If Not .Properties Is Nothing Then
                                If .Properties.Count > 0 Then
                                    For Each Prop In .Properties
                                        ' Properties are matched by the text of the enum member
                                        ' names, so any server property not named in the cases
                                        ' below is ignored. Each case then looks the value up
                                        ' again by name, and a Nothing value leaves the local
                                        ' field at its default.
                                        Select Case Prop.Name
                                            Case DimensionPropertyEnum.DIMENSION_CAPTION.ToString
                                                pDimension.OlapProperties.SetProperty(DimensionPropertyEnum.DIMENSION_CAPTION.ToString, Prop.GetType(), Prop.Value)
                                            Case DimensionPropertyEnum.DIMENSION_TYPE.ToString
                                                If Not .Properties(DimensionPropertyEnum.DIMENSION_TYPE.ToString).Value Is Nothing Then
                                                    ' The server's integer code is cast straight to
                                                    ' DimensionTypeEnum, so the meaning depends on that
                                                    ' enum's numeric values matching the server's codes.
                                                    pDimension.Type = CType(CInt(.Properties(DimensionPropertyEnum.DIMENSION_TYPE.ToString).Value), DimensionTypeEnum)
                                                    pDimension.Type = CType(CInt(.Properties(DimensionPropertyEnum.DIMENSION_TYPE.ToString).Value), DimensionTypeEnum)
                                                End If
                                            Case DimensionPropertyEnum.DIMENSION_CARDINALITY.ToString
                                                If Not .Properties(DimensionPropertyEnum.DIMENSION_CARDINALITY.ToString).Value Is Nothing Then
                                                    pDimension.Cardinality = CInt(.Properties(DimensionPropertyEnum.DIMENSION_CARDINALITY.ToString).Value)
                                                End If
                                            Case DimensionPropertyEnum.DIMENSION_ORDINAL.ToString
                                                If Not .Properties(DimensionPropertyEnum.DIMENSION_ORDINAL.ToString).Value Is Nothing Then
                                                    pDimension.Ordinal = CInt(.Properties(DimensionPropertyEnum.DIMENSION_ORDINAL.ToString).Value)
                                                    pDimension.Ordinal = CInt(.Properties(DimensionPropertyEnum.DIMENSION_ORDINAL.ToString).Value)
                                                End If
                                            Case DimensionPropertyEnum.DEFAULT_HIERARCHY.ToString
                                                If Not .Properties(DimensionPropertyEnum.DEFAULT_HIERARCHY.ToString).Value Is Nothing Then
                                                    ' DEFAULT_HIERARCHY is kept only as a name, not as a
                                                    ' reference to a hierarchy object.
                                                    pDimension.DefaultHierarchyName = CStr(.Properties(DimensionPropertyEnum.DEFAULT_HIERARCHY.ToString).Value)
                                                End If
                                            Case DimensionPropertyEnum.IS_VIRTUAL.ToString
                                                If Not .Properties(DimensionPropertyEnum.IS_VIRTUAL.ToString).Value Is Nothing Then
                                                    pDimension.IsVirtual = CBool(.Properties(DimensionPropertyEnum.IS_VIRTUAL.ToString).Value)
                                                End If
                                            Case DimensionPropertyEnum.IS_READWRITE.ToString
                                                If Not .Properties(DimensionPropertyEnum.IS_READWRITE.ToString).Value Is Nothing Then
                                                    pDimension.IsReadWrite = CBool(.Properties(DimensionPropertyEnum.IS_READWRITE.ToString).Value)
                                                End If
                                            Case DimensionPropertyEnum.DIMENSION_IS_VISIBLE.ToString
                                                If Not .Properties(DimensionPropertyEnum.DIMENSION_IS_VISIBLE.ToString).Value Is Nothing Then
                                                    pDimension.IsVisible = CBool(.Properties(DimensionPropertyEnum.DIMENSION_IS_VISIBLE.ToString).Value)
                                                End If
                                        End Select
                                    Next
                                End If
                            End If

                            ' A dimension with zero hierarchies has its properties read but is
                            ' then dropped, because it is neither extracted nor added.
                            If .Hierarchies.Count > 0 Then
                                If MyExtractHierarchies Then
                                    ExtractHierarchies(Dimension, pDimension)
                                End If
                                ' The dimension is added after its hierarchies are filled, so
                                ' callers that read mvarDimensions see complete entries when
                                ' MyExtractHierarchies is True.
                                mvarDimensions.Add(pDimension)
                            End If
                        End With
                    Next
                End If
            End If
        End If
    End Sub

#End Region

End Class
