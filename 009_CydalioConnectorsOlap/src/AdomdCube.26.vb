' Reads the named sets defined on the server cube into a single "Server Objects" group and caches
' that group for the ServerNamedSetGroups property. The getter first makes sure the database is
' connected and that a cube definition exists, then reconnects. It converts each ADOMD named set
' into a local NamedSet, mapping the recognised schema properties, and adds the filled group to
' the cache. Any exception while reading is swallowed, so the cache can stay empty and the next
' read will try again.
Imports Cydalio.Common.ErrorInfo
Imports Microsoft.AnalysisServices.AdomdClient
Partial Public Class AdomdCube : Inherits Cube

#Region " Server Named Set Collection "
    ''' <summary>
    ''' Holds Nothing until the first read, and is replaced by a new empty collection whenever a
    ''' refresh is asked for.
    ''' </summary>
    Private mvarServerNamedSetGroups As NamedSetGroups
    ''' <summary>
    ''' Loads the server's named sets and caches them until a refresh is requested. While the collection stays empty, every
    ''' read tries the load again.
    ''' </summary>
    Public Overrides ReadOnly Property ServerNamedSetGroups(Optional ByVal MyRefresh As Boolean = False) As NamedSetGroups
        Get
            If mvarServerNamedSetGroups Is Nothing OrElse MyRefresh Then
                mvarServerNamedSetGroups = New NamedSetGroups(Me)
            End If
            If mvarServerNamedSetGroups.Count > 0 Then
                Return mvarServerNamedSetGroups
            End If
            Dim ErrorInfo As ApplicationError = Nothing
            ' Connection failures are reported through ErrorInfo rather than thrown, which is why
            ' Connected is checked again straight afterwards.
            If Not Database.Connected Then
                DirectCast(Me.Database, Database).Connect(ErrorInfo)
            End If
            If Not Database.Connected Then
                Return mvarServerNamedSetGroups
            End If
            ' Without a cube definition there is nothing to read, so the empty collection is
            ' returned as is.
            If Database.Connected AndAlso Me.CubeDef Is Nothing Then
                Return mvarServerNamedSetGroups
            End If
            Dim Cube As Cube

            Try
                DirectCast(Me.Database, Database).ReConnect(ErrorInfo, True)
                Dim CubeDef As Microsoft.AnalysisServices.AdomdClient.CubeDef
                Dim NamedSetGroup As NamedSetGroup
                Dim NamedSet As Microsoft.AnalysisServices.AdomdClient.NamedSet
                Dim pNamedSet As NamedSet
                Dim Prop As Microsoft.AnalysisServices.AdomdClient.Property
                CubeDef = CType(Me.CubeDef, Microsoft.AnalysisServices.AdomdClient.CubeDef)

                If Not CubeDef Is Nothing Then
                    If Not CubeDef.NamedSets Is Nothing Then
                        If CubeDef.NamedSets.Count > 0 Then
                            Cube = Me
                            ' Every server named set goes into one group of kind Server. If the
                            ' cube has no named sets, no group is added and Count stays 0.
                            NamedSetGroup = New NamedSetGroup(Cube, NamedSetGroupEnum.Server)
                            NamedSetGroup.Name = "Server Objects"
                            For Each NamedSet In CubeDef.NamedSets
                                pNamedSet = New NamedSet(NamedSetGroup)
                                pNamedSet.Name = NamedSet.Name
                                ' The caption starts as the set's name and is replaced only when
                                ' SET_CAPTION has a non-DBNull value.
                                pNamedSet.Caption = NamedSet.Name
                                ' The DAX form is just the bracketed name, so a set named Top10
                                ' gives "[Top10]", while the MDX form keeps the server's full
                                ' expression.
                                pNamedSet.DAXExpression = "[" & NamedSet.Name & "]"
                                pNamedSet.MDXExpression = NamedSet.Expression
                                If Not NamedSet.Properties Is Nothing Then
                                    If NamedSet.Properties.Count > 0 Then
                                        For Each Prop In NamedSet.Properties
                                            Select Case CStr(Prop.Name)
                                                Case NamedSetPropertyEnum.DIMENSIONS.ToString
                                                    ' A DBNull value skips the assignment, leaving that
                                                    ' field at its default.
                                                    If Not IsDBNull(Prop.Value) Then
                                                        pNamedSet.Dimensions = CStr(NamedSet.Properties(7).Value)
                                                    End If
                                                Case NamedSetPropertyEnum.SET_CAPTION.ToString
                                                    If Not IsDBNull(Prop.Value) Then
                                                        pNamedSet.Caption = CStr(NamedSet.Properties(8).Value)
                                                    End If
                                                Case NamedSetPropertyEnum.SCOPE.ToString
                                                    If Not IsDBNull(Prop.Value) Then
                                                        pNamedSet.ScopeType = CType(CInt(NamedSet.Properties(4).Value), NamedSetScopeType)
                                                    End If
                                                Case NamedSetPropertyEnum.SET_DISPLAY_FOLDER.ToString
                                                    If Not IsDBNull(Prop.Value) Then
                                                        ' Display folders are copied for every server type
                                                        ' except AnalysisServices2000.
                                                        If Server.ServerType <> OlapServerType.AnalysisServices2000 Then
                                                            pNamedSet.DisplayFolder = CStr(Prop.Value)
                                                        End If
                                                    End If
                                            End Select
                                        Next
                                    End If
                                End If
                                NamedSetGroup.NamedSets(False).Add(pNamedSet)
                            Next
                            mvarServerNamedSetGroups.Add(NamedSetGroup)
                            ' The connection is closed only on this path, after a group has been
                            ' stored.
                            Database.Disconnect()
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
            ' After an exception the method returns whatever was collected, which may be an empty
            ' collection.
            Return mvarServerNamedSetGroups
        End Get
    End Property

#End Region
End Class
