' Rebuilds this cube's dimension list from an Analysis Services server through ADOMD.NET. Rebuild
' makes sure the database has a connection string and opens its own AdomdConnection. It then finds
' the server cube whose name equals this cube's Name and stores that cube under the "ServerCube"
' property. The dimension and measure collections are cleared and refilled from the server's
' dimension definitions. Each dimension copies its caption, counts and selected server properties,
' then passes its hierarchies to ExtractHierarchies before it is added.
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdCube
    Inherits Cube

    ''' <summary>
    ''' If no server cube matches, or the matching cube has no dimensions, the collections keep
    ''' their earlier contents. Any exception raised along the way is caught, and the method returns
    ''' without rethrowing it.
    ''' </summary>
    Public Overrides Sub Rebuild()
        Dim ADONETConn As AdomdConnection
        Dim mvarCubeDef As CubeDef
        Dim mvarDimensionDef As Microsoft.AnalysisServices.AdomdClient.Dimension
        Dim mvarDimension As Dimension
        Dim mvarDimensionProperty As Microsoft.AnalysisServices.AdomdClient.Property
        Try
            ' Database.Connect is called only when no connection string is present yet. The
            ' connection below uses whatever string Database holds after that call.
            If String.IsNullOrEmpty(Database.ConnectionString) Then
                Database.Connect()
            End If
            ADONETConn = New AdomdConnection()
            ADONETConn.ConnectionString = Database.ConnectionString
            ADONETConn.Open()
            ' When the server reports no cubes, or the cube list is null, no cube is matched and
            ' the collections stay as they were.
            If ADONETConn.Cubes IsNot Nothing Then
                If ADONETConn.Cubes.Count > 0 Then
                    For Each mvarCubeDef In ADONETConn.Cubes
                        ' String.Equals on two strings is an ordinal, case-sensitive comparison,
                        ' so a server cube named "sales" does not match a Name of "Sales".
                        If String.Equals(mvarCubeDef.Name, Name) Then
                            If mvarCubeDef IsNot Nothing Then
                                If mvarCubeDef.Dimensions IsNot Nothing Then
                                    If mvarCubeDef.Dimensions.Count > 0 Then
                                        ' Reached only when the matched cube has at least one
                                        ' dimension, so the "ServerCube" entry and the clearing
                                        ' below happen together.
                                        Properties.Add("ServerCube", mvarCubeDef.GetType(), mvarCubeDef)
                                        ' Measures are cleared here but not refilled by this
                                        ' method, so after a successful rebuild the measure
                                        ' collection is empty.
                                        mvarDimensions.Clear()
                                        mvarMeasures.Clear()

                                        For Each mvarDimensionDef In mvarCubeDef.Dimensions
                                            ' Each server dimension becomes a new Dimension with
                                            ' this cube as its parent. Every one of them,
                                            ' including any measures dimension the server lists,
                                            ' is marked with IsMeasure False.
                                            mvarDimension = New Dimension(Me, mvarDimensionDef.Name, mvarDimensionDef.UniqueName)
                                            mvarDimension.ServerDimension = mvarDimensionDef
                                            mvarDimension.Caption = mvarDimensionDef.Caption
                                            mvarDimension.Description = mvarDimensionDef.Description
                                            mvarDimension.HierarchyCount = mvarDimensionDef.Hierarchies.Count
                                            mvarDimension.LastProcessed = mvarDimensionDef.LastProcessed
                                            mvarDimension.IsMeasure = False
                                            If mvarDimensionDef.Hierarchies.Count > 0 Then
                                                ' IsShared is taken from the first hierarchy's
                                                ' DIMENSION_IS_SHARED property. A dimension with no
                                                ' hierarchies keeps its default value.
                                                mvarDimension.IsShared = CBool(mvarDimensionDef.Hierarchies(0).Properties("DIMENSION_IS_SHARED").Value)
                                            End If

                                            If mvarDimensionDef.Properties IsNot Nothing Then
                                                If mvarDimensionDef.Properties.Count > 0 Then
                                                    For Each mvarDimensionProperty In mvarDimensionDef.Properties
                                                        ' Property names are matched against the enum member
                                                        ' names, so a server property named "DIMENSION_TYPE"
                                                        ' selects the DimensionPropertyEnum.DIMENSION_TYPE
                                                        ' case. Properties not listed are ignored. Each case
                                                        ' looks the value up again by name and skips
                                                        ' Nothing, so the conversions below never receive a
                                                        ' null value.
                                                        Select Case mvarDimensionProperty.Name
                                                            Case DimensionPropertyEnum.DIMENSION_CAPTION.ToString()
                                                                ' The caption is the only property copied into the
                                                                ' dimension's Properties bag; the others are mapped
                                                                ' to typed members.
                                                                mvarDimension.Properties.Add(DimensionPropertyEnum.DIMENSION_CAPTION.ToString(), mvarDimensionProperty.GetType(), mvarDimensionProperty.Value)
                                                            Case DimensionPropertyEnum.DIMENSION_TYPE.ToString()
                                                                If mvarDimensionDef.Properties(DimensionPropertyEnum.DIMENSION_TYPE.ToString()).Value IsNot Nothing Then
                                                                    ' The raw server value is cast to DimensionTypeEnum
                                                                    ' and stored in both Type and DimensionType. For
                                                                    ' example, a value of 1 sets both to the enum member
                                                                    ' whose value is 1.
                                                                    mvarDimension.Type = CType(mvarDimensionDef.Properties(DimensionPropertyEnum.DIMENSION_TYPE.ToString()).Value, DimensionTypeEnum)
                                                                    mvarDimension.DimensionType = CType(mvarDimensionDef.Properties(DimensionPropertyEnum.DIMENSION_TYPE.ToString()).Value, DimensionTypeEnum)
                                                                End If
                                                            Case DimensionPropertyEnum.DIMENSION_CARDINALITY.ToString()
                                                                If mvarDimensionDef.Properties(DimensionPropertyEnum.DIMENSION_CARDINALITY.ToString()).Value IsNot Nothing Then
                                                                    mvarDimension.Cardinality = CInt(mvarDimensionDef.Properties(DimensionPropertyEnum.DIMENSION_CARDINALITY.ToString()).Value)
                                                                End If
                                                            Case DimensionPropertyEnum.DIMENSION_ORDINAL.ToString()
                                                                If mvarDimensionDef.Properties(DimensionPropertyEnum.DIMENSION_ORDINAL.ToString()).Value IsNot Nothing Then
                                                                    ' The same ordinal fills both Ordinal and Order. For
                                                                    ' example, an ordinal of 3 gives Ordinal = 3 and
                                                                    ' Order = 3.
                                                                    mvarDimension.Ordinal = CInt(mvarDimensionDef.Properties(DimensionPropertyEnum.DIMENSION_ORDINAL.ToString()).Value)
                                                                    mvarDimension.Order = CInt(mvarDimensionDef.Properties(DimensionPropertyEnum.DIMENSION_ORDINAL.ToString()).Value)
                                                                End If
                                                            Case DimensionPropertyEnum.DEFAULT_HIERARCHY.ToString()
                                                                If mvarDimensionDef.Properties(DimensionPropertyEnum.DEFAULT_HIERARCHY.ToString()).Value IsNot Nothing Then
                                                                    mvarDimension.DefaultHierarchy = CStr(mvarDimensionDef.Properties(DimensionPropertyEnum.DEFAULT_HIERARCHY.ToString()).Value)
                                                                End If
                                                            Case DimensionPropertyEnum.IS_VIRTUAL.ToString()
                                                                If mvarDimensionDef.Properties(DimensionPropertyEnum.IS_VIRTUAL.ToString()).Value IsNot Nothing Then
                                                                    mvarDimension.IsVirtual = CBool(mvarDimensionDef.Properties(DimensionPropertyEnum.IS_VIRTUAL.ToString()).Value)
                                                                End If
                                                            Case DimensionPropertyEnum.IS_READWRITE.ToString()
                                                                If mvarDimensionDef.Properties(DimensionPropertyEnum.IS_READWRITE.ToString()).Value IsNot Nothing Then
                                                                    mvarDimension.IsReadWrite = CBool(mvarDimensionDef.Properties(DimensionPropertyEnum.IS_READWRITE.ToString()).Value)
                                                                End If
                                                            Case DimensionPropertyEnum.DIMENSION_IS_VISIBLE.ToString()
                                                                If mvarDimensionDef.Properties(DimensionPropertyEnum.DIMENSION_IS_VISIBLE.ToString()).Value IsNot Nothing Then
                                                                    mvarDimension.IsVisible = CBool(mvarDimensionDef.Properties(DimensionPropertyEnum.DIMENSION_IS_VISIBLE.ToString()).Value)
                                                                End If
                                                        End Select
                                                    Next
                                                End If
                                            End If

                                            ' Only dimensions with at least one hierarchy have
                                            ' their hierarchies extracted and are added to the
                                            ' collection. A dimension with zero hierarchies is
                                            ' built above but then dropped.
                                            If mvarDimensionDef.Hierarchies.Count > 0 Then
                                                ExtractHierarchies(mvarDimensionDef, mvarDimension)
                                                mvarDimensions.Add(mvarDimension)
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                            ' The search ends after the first cube whose name matches, whether or
                            ' not it had dimensions. Any later cubes with the same name are never
                            ' examined.
                            Exit Sub
                        End If
                    Next
                End If
            End If
            ADONETConn.Close()
        Catch ex As Exception
        End Try
    End Sub

    Public Overrides Sub Rebuild(ByVal MySource As Object)


    End Sub

End Class
