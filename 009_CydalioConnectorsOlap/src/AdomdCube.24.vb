' Reloads this cube's dimensions from an Analysis Services server through ADOMD.NET. Rebuild makes
' sure the database has a connection string and opens a connection. It then finds the server cube
' whose name equals this cube's Name and replaces the cached dimensions with one Dimension wrapper
' per server dimension. Each wrapper copies caption, description, counts and recognised schema
' properties, then ExtractHierarchies fills it, and only dimensions that have hierarchies are
' kept. The empty Catch ends the method silently on any exception, and the overload taking a
' source object does nothing.
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdCube
    Inherits Cube

#Region "Dimensions"

    ''' <summary>
    ''' Uses the Database connection string, the cube's Name and the mvarDimensions and mvarMeasures
    ''' collections. ExtractHierarchies must already be able to handle a freshly built Dimension.
    ''' </summary>
    Public Overrides Sub Rebuild()
        Try
            Dim ServerConnection As AdomdConnection
            Dim ServerCube As CubeDef
            Dim MyDimension As Microsoft.AnalysisServices.AdomdClient.Dimension
            Dim NewDimension As Dimension
            Dim PropertyName As String

            Dim CubesEnumerator As CubeCollection.Enumerator
            Dim DimensionsEnumerator As Microsoft.AnalysisServices.AdomdClient.DimensionCollection.Enumerator
            Dim PropertiesEnumerator As Microsoft.AnalysisServices.AdomdClient.PropertyCollection.Enumerator

            Dim prop As Microsoft.AnalysisServices.AdomdClient.Property

            Dim Temp As Boolean = String.IsNullOrEmpty(Database.ConnectionString)

            ' With no connection string yet, Database.Connect(Nothing) is asked to set one before
            ' the AdomdConnection below reads it.
            If Temp = True Then
                Database.Connect(Nothing)
            End If

            ServerConnection = New AdomdConnection
            ServerConnection.ConnectionString = Database.ConnectionString
            ServerConnection.Open()

            ' A null or empty cube collection skips the search entirely and falls straight through
            ' to Close.
            Temp = Not ServerConnection.Cubes Is Nothing AndAlso ServerConnection.Cubes.Count > 0

            If Temp = True Then

                CubesEnumerator = ServerConnection.Cubes.GetEnumerator

                Do Until CubesEnumerator.MoveNext = False

                    ServerCube = CubesEnumerator.Current

                    ' String.Equals here is case-sensitive and ordinal. The first cube with
                    ' exactly this name is used, and the Exit Sub further down stops the search
                    ' there.
                    If String.Equals(ServerCube.Name, Me.Name) Then

                        If ServerCube Is Nothing = True Then Exit Sub
                        ' A matched cube with no dimensions leaves before the Clear calls, so the
                        ' previously cached dimensions and measures stay as they were.
                        If ServerCube.Dimensions Is Nothing = True Then Exit Sub
                        If ServerCube.Dimensions.Count <= 0 Then Exit Sub

                        ' Keeps the server CubeDef in OlapProperties under "ServerCube", tagged
                        ' with its runtime type, for later lookups.
                        Me.OlapProperties.SetProperty("ServerCube", ServerCube.GetType, ServerCube)

                        ' Measures are emptied here but nothing in this method refills them.
                        mvarDimensions.Clear()
                        mvarMeasures.Clear()

                        DimensionsEnumerator = ServerCube.Dimensions.GetEnumerator

                        Do Until DimensionsEnumerator.MoveNext = False

                            MyDimension = DimensionsEnumerator.Current

                            ' The wrapper is tied to this cube and keyed by the server dimension's
                            ' unique name plus its display name.
                            NewDimension = New Dimension(Me,
                                                         MyDimension.UniqueName,
                                                         MyDimension.Name)

                            NewDimension.ServerDimension = MyDimension
                            NewDimension.Caption = MyDimension.Caption
                            NewDimension.Description = MyDimension.Description
                            NewDimension.HierarchyCount = MyDimension.Hierarchies.Count
                            NewDimension.LastProcessed = MyDimension.LastProcessed
                            NewDimension.Selected = False

                            If MyDimension.Hierarchies.Count > 0 Then
                                ' The shared flag comes from the first hierarchy's
                                ' DIMENSION_IS_SHARED property. A value CBool cannot convert
                                ' raises an exception, and the Catch then abandons the rest of the
                                ' rebuild.
                                NewDimension.IsShared = CBool(MyDimension.Hierarchies(0).Properties("DIMENSION_IS_SHARED").Value)
                            End If

                            'Extract new Dimension Properties and Value
                            If Not MyDimension.Properties Is Nothing AndAlso MyDimension.Properties.Count > 0 Then

                                PropertiesEnumerator = MyDimension.Properties.GetEnumerator

                                Do Until PropertiesEnumerator.MoveNext = False

                                    prop = PropertiesEnumerator.Current

                                    PropertyName = prop.Name

                                    ' Matches by comparing the server property name with enum
                                    ' member names via ToString, so a name must equal a member
                                    ' name exactly, for example "DIMENSION_TYPE". Names with no
                                    ' matching member are ignored. Only the caption goes into
                                    ' OlapProperties; the other matches fill typed fields.
                                    Select Case PropertyName
                                        Case DimensionPropertyEnum.DIMENSION_CAPTION.ToString
                                            NewDimension.OlapProperties.SetProperty(DimensionPropertyEnum.DIMENSION_CAPTION.ToString, prop.GetType, prop.Value)

                                        Case DimensionPropertyEnum.DIMENSION_TYPE.ToString
                                            If Not MyDimension.Properties(DimensionPropertyEnum.DIMENSION_TYPE.ToString).Value Is Nothing Then
                                                ' The server value is cast directly to
                                                ' DimensionTypeEnum, so a number with no defined
                                                ' member still becomes that numeric enum value.
                                                NewDimension.Type = CType(MyDimension.Properties(DimensionPropertyEnum.DIMENSION_TYPE.ToString).Value, DimensionTypeEnum)
                                                NewDimension.Type = CType(MyDimension.Properties(DimensionPropertyEnum.DIMENSION_TYPE.ToString).Value, DimensionTypeEnum)
                                            End If

                                        Case DimensionPropertyEnum.DIMENSION_CARDINALITY.ToString
                                            If Not MyDimension.Properties(DimensionPropertyEnum.DIMENSION_CARDINALITY.ToString).Value Is Nothing Then
                                                ' A null value leaves Cardinality at whatever the
                                                ' Dimension constructor gave it; the same holds for
                                                ' each guarded case below.
                                                NewDimension.Cardinality = CInt(MyDimension.Properties(DimensionPropertyEnum.DIMENSION_CARDINALITY.ToString).Value)
                                            End If

                                        Case DimensionPropertyEnum.DIMENSION_ORDINAL.ToString
                                            If Not MyDimension.Properties(DimensionPropertyEnum.DIMENSION_ORDINAL.ToString).Value Is Nothing Then
                                                NewDimension.Ordinal = CInt(MyDimension.Properties(DimensionPropertyEnum.DIMENSION_ORDINAL.ToString).Value)
                                                NewDimension.Ordinal = CInt(MyDimension.Properties(DimensionPropertyEnum.DIMENSION_ORDINAL.ToString).Value)
                                            End If

                                        Case DimensionPropertyEnum.DEFAULT_HIERARCHY.ToString
                                            If Not MyDimension.Properties(DimensionPropertyEnum.DEFAULT_HIERARCHY.ToString).Value Is Nothing Then
                                                NewDimension.DefaultHierarchyName = CStr(MyDimension.Properties(DimensionPropertyEnum.DEFAULT_HIERARCHY.ToString).Value)
                                            End If

                                        Case DimensionPropertyEnum.IS_VIRTUAL.ToString
                                            If Not MyDimension.Properties(DimensionPropertyEnum.IS_VIRTUAL.ToString).Value Is Nothing Then
                                                NewDimension.IsVirtual = CBool(MyDimension.Properties(DimensionPropertyEnum.IS_VIRTUAL.ToString).Value)
                                            End If

                                        Case DimensionPropertyEnum.IS_READWRITE.ToString
                                            If Not MyDimension.Properties(DimensionPropertyEnum.IS_READWRITE.ToString).Value Is Nothing Then
                                                NewDimension.IsReadWrite = CBool(MyDimension.Properties(DimensionPropertyEnum.IS_READWRITE.ToString).Value)
                                            End If

                                        Case DimensionPropertyEnum.DIMENSION_IS_VISIBLE.ToString
                                            If Not MyDimension.Properties(DimensionPropertyEnum.DIMENSION_IS_VISIBLE.ToString).Value Is Nothing Then
                                                NewDimension.IsVisible = CBool(MyDimension.Properties(DimensionPropertyEnum.DIMENSION_IS_VISIBLE.ToString).Value)
                                            End If
                                    End Select

                                Loop

                            End If

                            ' A dimension without hierarchies is built and filled but never added,
                            ' so it disappears from the rebuilt collection.
                            If MyDimension.Hierarchies.Count > 0 Then
                                ExtractHierarchies(MyDimension, NewDimension)

                                'Store the dimension to the Dimensions Collection
                                mvarDimensions.Add(NewDimension)
                            End If

                        Loop

                        ' Leaving here after the first matching cube means the Close below runs
                        ' only when no cube matched.
                        Exit Sub

                    End If

                Loop

            End If

            ' Reached when the server has no cubes or none carries this cube's name.
            ServerConnection.Close()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Ignores its argument; calling it leaves the cube unchanged.
    ''' </summary>
    Public Overrides Sub Rebuild(MySource As Object)
    End Sub

#End Region

End Class
