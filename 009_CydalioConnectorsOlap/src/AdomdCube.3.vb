' Turns the ADOMD cube definition stored in RawEngineObject into this cube's Dimension objects.
' For each server dimension it copies the basic fields and a fixed set of named schema properties.
' It can optionally call ExtractHierarchies, then appends the dimension to mvarDimensions. The
' code compiles only when neither exclusion symbol is set to something other than "0".
Imports Microsoft.AnalysisServices.AdomdClient

#If _ExcludeCydalioOlapCubes = "0" AndAlso _ExcludeCydalioOlapFramework = "0" Then

Partial Public Class AdomdCube

    Inherits Cube


    ''' <summary>
    ''' MyExtractHierarchies defaults to True. Passing False still adds dimensions but leaves their
    ''' hierarchies unextracted.
    ''' </summary>
    Friend Sub ExtractDimensions(Optional ByVal MyExtractHierarchies As Boolean = True)

        ' CType throws InvalidCastException if RawEngineObject holds some other non-null type. A
        ' Nothing value passes through and is caught by the check below.
        Dim adomdCube As CubeDef = CType(Me.RawEngineObject, CubeDef)
        Dim dimensionPrj As Dimension

        ' A missing cube, a missing collection or an empty collection all return silently, leaving
        ' mvarDimensions unchanged.
        If adomdCube Is Nothing Then
            Return
        End If

        If adomdCube.Dimensions Is Nothing Then
            Return
        End If

        If adomdCube.Dimensions.Count <= 0 Then
            Return
        End If

        For Each adomdDimension As Microsoft.AnalysisServices.AdomdClient.Dimension In adomdCube.Dimensions

            ' The new Dimension is handed the owning cube (Me) along with both names. It is only
            ' kept if it passes the hierarchy check further down.
            dimensionPrj = New Dimension(Me, adomdDimension.Name, adomdDimension.UniqueName)

            dimensionPrj.RawEngineObject = adomdDimension
            dimensionPrj.Caption = adomdDimension.Caption
            dimensionPrj.Description = adomdDimension.Description
            ' HierarchyCount is read directly from the server collection, so it is set even when
            ' hierarchies are not extracted.
            dimensionPrj.HierarchyCount = adomdDimension.Hierarchies.Count
            dimensionPrj.LastProcessed = adomdDimension.LastProcessed
            ' Every freshly extracted dimension starts unfiltered.
            dimensionPrj.IsFiltered = False

            If adomdDimension.Hierarchies.Count > 0 Then
                ' The shared flag is taken only from the first hierarchy's DIMENSION_IS_SHARED
                ' property. With zero hierarchies, IsShared is not assigned here.
                dimensionPrj.IsShared = CBool(adomdDimension.Hierarchies(0).Properties("DIMENSION_IS_SHARED").Value)
            End If

            If adomdDimension.Properties IsNot Nothing AndAlso adomdDimension.Properties.Count > 0 Then

                For Each adomdProperty As Microsoft.AnalysisServices.AdomdClient.[Property] In adomdDimension.Properties

                    Dim propertyName As System.String = adomdProperty.Name

                    ' The property name is matched against the enum member names as strings. Any
                    ' property whose name matches no case below is skipped.
                    Select Case propertyName

                        Case DimensionPropertyEnum.DIMENSION_CAPTION.ToString()
                            ' The caption is the only property stored in the dimension's
                            ' Properties collection, together with its ADOMD type. Note that
                            ' Caption was already set above.
                            dimensionPrj.Properties.Add(DimensionPropertyEnum.DIMENSION_CAPTION.ToString(), adomdProperty.Type, adomdProperty.Value)

                        Case DimensionPropertyEnum.DIMENSION_TYPE.ToString()
                            If adomdDimension.Properties(DimensionPropertyEnum.DIMENSION_TYPE.ToString()).Value IsNot Nothing Then
                                ' DimensionType and OriginalDimensionType are given the same value
                                ' here, so both start out equal.
                                dimensionPrj.DimensionType = CType(adomdDimension.Properties(DimensionPropertyEnum.DIMENSION_TYPE.ToString()).Value, DimensionTypeEnum)
                                dimensionPrj.OriginalDimensionType = CType(adomdDimension.Properties(DimensionPropertyEnum.DIMENSION_TYPE.ToString()).Value, DimensionTypeEnum)
                            End If

                        Case DimensionPropertyEnum.DIMENSION_CARDINALITY.ToString()
                            If adomdDimension.Properties(DimensionPropertyEnum.DIMENSION_CARDINALITY.ToString()).Value IsNot Nothing Then
                                ' A null property value is skipped, leaving Cardinality untouched.
                                ' A non-numeric value would make CInt throw.
                                dimensionPrj.Cardinality = CInt(adomdDimension.Properties(DimensionPropertyEnum.DIMENSION_CARDINALITY.ToString()).Value)
                            End If

                        Case DimensionPropertyEnum.DIMENSION_ORDINAL.ToString()
                            If adomdDimension.Properties(DimensionPropertyEnum.DIMENSION_ORDINAL.ToString()).Value IsNot Nothing Then
                                dimensionPrj.Ordinal = CInt(adomdDimension.Properties(DimensionPropertyEnum.DIMENSION_ORDINAL.ToString()).Value)
                                ' As with the type, Ordinal and OriginalOrdinal are set together
                                ' from the same value.
                                dimensionPrj.OriginalOrdinal = CInt(adomdDimension.Properties(DimensionPropertyEnum.DIMENSION_ORDINAL.ToString()).Value)
                            End If

                        Case DimensionPropertyEnum.DEFAULT_HIERARCHY.ToString()
                            If adomdDimension.Properties(DimensionPropertyEnum.DEFAULT_HIERARCHY.ToString()).Value IsNot Nothing Then
                                dimensionPrj.DefaultHierarchy = CStr(adomdDimension.Properties(DimensionPropertyEnum.DEFAULT_HIERARCHY.ToString()).Value)
                            End If

                        Case DimensionPropertyEnum.IS_VIRTUAL.ToString()
                            If adomdDimension.Properties(DimensionPropertyEnum.IS_VIRTUAL.ToString()).Value IsNot Nothing Then
                                dimensionPrj.IsVirtual = CBool(adomdDimension.Properties(DimensionPropertyEnum.IS_VIRTUAL.ToString()).Value)
                            End If

                        Case DimensionPropertyEnum.IS_READWRITE.ToString()
                            If adomdDimension.Properties(DimensionPropertyEnum.IS_READWRITE.ToString()).Value IsNot Nothing Then
                                dimensionPrj.IsReadWrite = CBool(adomdDimension.Properties(DimensionPropertyEnum.IS_READWRITE.ToString()).Value)
                            End If

                        Case DimensionPropertyEnum.DIMENSION_IS_VISIBLE.ToString()
                            If adomdDimension.Properties(DimensionPropertyEnum.DIMENSION_IS_VISIBLE.ToString()).Value IsNot Nothing Then
                                dimensionPrj.IsVisible = CBool(adomdDimension.Properties(DimensionPropertyEnum.DIMENSION_IS_VISIBLE.ToString()).Value)
                            End If

                    End Select

                Next

            End If

            ' Dimensions with no hierarchies are built but discarded. For example, a cube with
            ' three dimensions, one of them hierarchy-less, ends up with two entries in
            ' mvarDimensions.
            If adomdDimension.Hierarchies.Count > 0 Then

                '-------------------------------
                ' Hierarchy properties
                '-------------------------------

                If MyExtractHierarchies Then
                    ' Hierarchies are filled in before the dimension is added to the list.
                    Me.ExtractHierarchies(adomdDimension, dimensionPrj)
                End If

                Me.mvarDimensions.Add(dimensionPrj)

            End If

        Next

    End Sub


End Class

#End If
