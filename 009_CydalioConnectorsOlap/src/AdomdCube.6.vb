' Exposes this cube's perspectives and refreshes its dimension metadata from the server's
' ADOMD.NET cube definition. Perspectives scans the database's cube list for cubes whose
' ParentCube is this instance. ResetConnection either reads the Dimensions property when the
' cached collection is empty, or walks the server CubeDef's dimensions, matches each by unique
' name against the cache, and hands it to SetAdomdDefinition. SetAdomdDefinition copies captions,
' counts, flags and recognised server properties onto the Dimension, then either extracts all
' hierarchies or adds only those not yet cached, passing each new one to the Hierarchy overload.
Imports Microsoft
Imports Cydalio.Common
Imports Cydalio.Common.Validations
Imports Cydalio.Common.Utilities

Partial Public Class AdomdCube
    Inherits Cube


#Region "Properties"

#Region " Dimensions "

    ''' <summary>
    ''' Builds a new Cubes collection on every read, and matches perspectives by reference identity
    ''' with Me rather than by name.
    ''' </summary>
    Overrides ReadOnly Property Perspectives() As Cubes
        Get
            Dim myDatabase As IDatabase
            Dim mycubes As Cubes
            Dim mycube As Cube

            myDatabase = MyBase.Database
            mycubes = New Cubes(myDatabase)
            ' If the database holds no cubes, the loop body never runs and an empty collection is
            ' returned.
            For i As Integer = 0 To MyBase.Database.Cubes.Count - 1
                mycube = MyBase.Database.Cubes(i)
                If mycube.ParentCube Is Me Then
                    mycubes.Add(mycube)
                End If
            Next
            Return mycubes
        End Get
    End Property

#End Region

#End Region

#Region "Methods"

    ''' <summary>
    ''' The empty Catch swallows any exception, so a refresh that fails midway leaves earlier
    ''' dimensions updated and later ones untouched, with no error reaching the caller.
    ''' </summary>
    Overrides Sub ResetConnection()
        Try
            Dim mydefinition As Microsoft.AnalysisServices.AdomdClient.CubeDef
            Dim mydimensions As Dimensions
            Dim myAdomdDimension As Microsoft.AnalysisServices.AdomdClient.Dimension
            Dim myenumAdomdDimension As Microsoft.AnalysisServices.AdomdClient.DimensionCollection.Enumerator
            Dim myDimension As Dimension

            ' Makes sure the field exists before its Count is read on the next line.
            If mvarDimensions Is Nothing Then
                mvarDimensions = New Dimensions()
            End If

            ' With nothing cached there is nothing to reconcile, so the Dimensions property is
            ' read and no server dimensions are matched here.
            If mvarDimensions.Count = 0 Then
                mydimensions = Me.Dimensions
            Else
                ' Each of the three guards below ends the refresh quietly: no server cube
                ' definition, no dimension collection, or an empty one.
                mydefinition = Me.ServerCube
                If mydefinition Is Nothing Then
                    Return
                End If
                If mydefinition.Dimensions Is Nothing Then
                    Return
                End If
                If mydefinition.Dimensions.Count <= 0 Then
                    Return
                End If

                myenumAdomdDimension = mydefinition.Dimensions.GetEnumerator
                Do While myenumAdomdDimension.MoveNext = True
                    myAdomdDimension = myenumAdomdDimension.Current
                    ' Lookup is by UniqueName. A server dimension that is not in the cache gets a
                    ' fresh Dimension built from its name and unique name before it is filled.
                    myDimension = mvarDimensions(myAdomdDimension.UniqueName)
                    If myDimension Is Nothing Then
                        myDimension = New Dimension(Me, myAdomdDimension.Name, myAdomdDimension.UniqueName)
                    End If
                    SetAdomdDefinition(myAdomdDimension, myDimension)
                Loop
            End If

        Catch ex As Exception
        End Try
    End Sub

#Region " SetAdomdDefinition"
    ''' <summary>
    ''' Returns without changes if either argument is Nothing. The ByRef parameters are read but
    ''' never reassigned here.
    ''' </summary>
    Friend Overloads Sub SetAdomdDefinition(ByRef myAdomdObject As Microsoft.AnalysisServices.AdomdClient.Dimension, ByRef MyDimension As Dimension)

        Dim myProperty As Microsoft.AnalysisServices.AdomdClient.Property
        Dim myenumAdomdHierarchy As Microsoft.AnalysisServices.AdomdClient.HierarchyCollection.Enumerator
        Dim objAdomdHierarchy As Microsoft.AnalysisServices.AdomdClient.Hierarchy
        Dim objHierarchy As Hierarchy
        Dim mypropertyEnumAdomdDimension As Microsoft.AnalysisServices.AdomdClient.PropertyCollection.Enumerator

        If myAdomdObject Is Nothing Then
            Return
        End If
        If MyDimension Is Nothing Then
            Return
        End If

        'load all the adomd dimensions data into the dimension object
        MyDimension.ServerDimension = myAdomdObject
        MyDimension.Caption = myAdomdObject.Caption
        MyDimension.Description = myAdomdObject.Description
        MyDimension.HierarchyCount = myAdomdObject.Hierarchies.Count
        MyDimension.LastProcessed = myAdomdObject.LastProcessed
        MyDimension.IsDirty = False
        ' Index 0 requires at least one hierarchy. For a dimension with none, the exception
        ' propagates to the caller, and ResetConnection swallows it.
        MyDimension.IsShared = CBool(myAdomdObject.Hierarchies(0).Properties("DIMENSION_IS_SHARED").Value)

        'look for extra properties inside the dimension object (adomd object)
        'if found then load them
        If myAdomdObject.Properties IsNot Nothing AndAlso myAdomdObject.Properties.Count > 0 Then
            mypropertyEnumAdomdDimension = myAdomdObject.Properties.GetEnumerator
            '-------------------------------------
            Do While mypropertyEnumAdomdDimension.MoveNext = True
                myProperty = mypropertyEnumAdomdDimension.Current
                ' Property names are compared with the enum member names through ToString, and
                ' unrecognised names are ignored. Each case re-reads the value by name and skips
                ' Nothing, so a missing value leaves the existing field unchanged.
                Select Case myProperty.Name
                    Case DimensionPropertyEnum.DIMENSION_CAPTION.ToString
                        ' Stores the caption together with the runtime type of the Property object
                        ' (myProperty.GetType()), not the type of its value.
                        MyDimension.OlapProperties.SetProperty(DimensionPropertyEnum.DIMENSION_CAPTION.ToString, myProperty.GetType(), myProperty.Value)
                    Case DimensionPropertyEnum.DIMENSION_TYPE.ToString
                        If myAdomdObject.Properties(DimensionPropertyEnum.DIMENSION_TYPE.ToString).Value IsNot Nothing Then
                            MyDimension.Type = CType(myAdomdObject.Properties(DimensionPropertyEnum.DIMENSION_TYPE.ToString).Value, DimensionTypeEnum)
                            MyDimension.Type = CType(myAdomdObject.Properties(DimensionPropertyEnum.DIMENSION_TYPE.ToString).Value, DimensionTypeEnum)
                        End If
                    Case DimensionPropertyEnum.DIMENSION_CARDINALITY.ToString
                        If myAdomdObject.Properties(DimensionPropertyEnum.DIMENSION_CARDINALITY.ToString).Value IsNot Nothing Then
                            ' CInt converts the server value, so a non-numeric cardinality throws
                            ' rather than being skipped.
                            MyDimension.Cardinality = CInt(myAdomdObject.Properties(DimensionPropertyEnum.DIMENSION_CARDINALITY.ToString).Value)
                        End If
                    Case DimensionPropertyEnum.DIMENSION_ORDINAL.ToString
                        If myAdomdObject.Properties(DimensionPropertyEnum.DIMENSION_ORDINAL.ToString).Value IsNot Nothing Then
                            MyDimension.Ordinal = CInt(myAdomdObject.Properties(DimensionPropertyEnum.DIMENSION_ORDINAL.ToString).Value)
                            MyDimension.Ordinal = CInt(myAdomdObject.Properties(DimensionPropertyEnum.DIMENSION_ORDINAL.ToString).Value)
                        End If
                    Case DimensionPropertyEnum.DEFAULT_HIERARCHY.ToString
                        If myAdomdObject.Properties(DimensionPropertyEnum.DEFAULT_HIERARCHY.ToString).Value IsNot Nothing Then
                            MyDimension.DefaultHierarchyName = CStr(myAdomdObject.Properties(DimensionPropertyEnum.DEFAULT_HIERARCHY.ToString).Value)
                        End If
                    Case DimensionPropertyEnum.IS_VIRTUAL.ToString
                        If myAdomdObject.Properties(DimensionPropertyEnum.IS_VIRTUAL.ToString).Value IsNot Nothing Then
                            MyDimension.IsVirtual = CBool(myAdomdObject.Properties(DimensionPropertyEnum.IS_VIRTUAL.ToString).Value)
                        End If
                    Case DimensionPropertyEnum.IS_READWRITE.ToString
                        If myAdomdObject.Properties(DimensionPropertyEnum.IS_READWRITE.ToString).Value IsNot Nothing Then
                            MyDimension.IsReadWrite = CBool(myAdomdObject.Properties(DimensionPropertyEnum.IS_READWRITE.ToString).Value)
                        End If
                    Case DimensionPropertyEnum.DIMENSION_IS_VISIBLE.ToString
                        If myAdomdObject.Properties(DimensionPropertyEnum.DIMENSION_IS_VISIBLE.ToString).Value IsNot Nothing Then
                            MyDimension.IsVisible = CBool(myAdomdObject.Properties(DimensionPropertyEnum.DIMENSION_IS_VISIBLE.ToString).Value)
                        End If
                End Select
            Loop
            '------------------------------------
        End If

        'load all the sub/related hierarchies
        If MyDimension.Hierarchies.Count = 0 Then
            ExtractHierarchies(myAdomdObject, MyDimension)
            Return
        End If

        If myAdomdObject Is Nothing Then
            Return
        End If
        If myAdomdObject.Hierarchies Is Nothing Then
            Return
        End If
        If myAdomdObject.Hierarchies.Count <= 0 Then
            Return
        End If

        myenumAdomdHierarchy = myAdomdObject.Hierarchies.GetEnumerator
        Do While myenumAdomdHierarchy.MoveNext = True
            objAdomdHierarchy = myenumAdomdHierarchy.Current
            ' Existing hierarchies, found by unique name, are left as they are. Only hierarchies
            ' missing from the cache are created, added and filled.
            objHierarchy = MyDimension.Hierarchies(objAdomdHierarchy.UniqueName)
            If objHierarchy Is Nothing Then
                ' Len returns 0 for Nothing as well as for an empty string. Either case falls back
                ' to this cube's Name as the hierarchy name.
                If Len(objAdomdHierarchy.Name) > 0 Then
                    objHierarchy = New Hierarchy(MyDimension, objAdomdHierarchy.Name, objAdomdHierarchy.UniqueName)
                Else
                    objHierarchy = New Hierarchy(MyDimension, Me.Name, objAdomdHierarchy.UniqueName)
                End If
                MyDimension.Hierarchies.Add(objHierarchy)
                ' The argument types select the Hierarchy overload of SetAdomdDefinition rather
                ' than recursing into this one.
                SetAdomdDefinition(objAdomdHierarchy, objHierarchy)
            End If
        Loop

    End Sub

#End Region

#End Region

End Class
