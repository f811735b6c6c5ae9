' Supplies this cube's member lookups and its server-defined named sets. Two Members overloads
' pick a lookup from the owner of the first search condition and send it to GetMembersByFilter,
' while the MDX overload sends its query to GetMembersByMdx. ServerNamedSetGroups keeps its result
' in mvarServerNamedSetGroups. On an empty cache it connects, reconnects, copies the named sets of
' the ADOMD CubeDef into one group, and always disconnects at the end.
Imports Cydalio.Common.Shared
Imports Cydalio.Common.ErrorInfo

Imports System

Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdCube
    Inherits Cube

#Region " Properties "

    ''' <summary>
    ''' Behaves like the two-argument overload with member properties left out, because it passes
    ''' False to GetMembersByFilter.
    ''' </summary>
    Public Overrides ReadOnly Property [Members](ByVal MySearchConditions As SearchConditions) As Members
        Get
            Dim mvarMembers As New Members

            If MySearchConditions Is Nothing Then
                ' Load empty members.

                Return mvarMembers
            ElseIf MySearchConditions.Count <= 0 Then
                ' Load empty members.

                Return mvarMembers
            Else
                ' Use SearchConditions (TypeAheadFilter)

                Select Case True
                    ' Only the first condition's Owner chooses the branch, but the whole
                    ' collection is passed on. Types are compared exactly with Is, so a subclass
                    ' of Level or Member reaches Case Else and gets an empty collection.
                    Case MySearchConditions(0).Owner.GetType Is GetType(Hierarchy)
                        ' A hierarchy as owner gives no members from this property.
                        Return mvarMembers

                    Case MySearchConditions(0).Owner.GetType Is GetType(Level)
                        Return GetMembersByFilter(CType(MySearchConditions(0).Owner, Level), MySearchConditions, False)

                    Case MySearchConditions(0).Owner.GetType Is GetType(Member)
                        Return GetMembersByFilter(CType(MySearchConditions(0).Owner, Member), MySearchConditions, False)

                    Case Else
                        Return mvarMembers

                End Select
            End If

        End Get

    End Property

    ''' <summary>
    ''' Nothing or an empty condition set returns a new, empty Members rather than Nothing, so
    ''' callers can enumerate the result without a null check.
    ''' </summary>
    Public Overrides ReadOnly Property [Members](ByVal MySearchConditions As SearchConditions, ByVal MyInludeMemberProperties As Boolean) As Members
        Get
            Dim mvarMembers As New Members

            If MySearchConditions Is Nothing Then
                ' Load empty members.

                Return mvarMembers
            ElseIf MySearchConditions.Count <= 0 Then
                ' Load empty members.

                Return mvarMembers
            Else
                ' Load members using search condition.

                Select Case True
                    Case MySearchConditions(0).Owner.GetType Is GetType(Hierarchy)
                        Return mvarMembers

                    Case MySearchConditions(0).Owner.GetType Is GetType(Level)
                        ' MyInludeMemberProperties is handed unchanged to the filter lookup.
                        Return GetMembersByFilter(CType(MySearchConditions(0).Owner, Level), MySearchConditions, MyInludeMemberProperties)

                    Case MySearchConditions(0).Owner.GetType Is GetType(Member)
                        Return GetMembersByFilter(CType(MySearchConditions(0).Owner, Member), MySearchConditions, MyInludeMemberProperties)

                    Case Else
                        Return mvarMembers

                End Select
            End If

        End Get
    End Property

    Public Overrides ReadOnly Property [Members](ByVal MyHierarchy As Hierarchy, ByVal MyMdx As String) As Members
        Get

            ' Each read calls GetMembersByMdx directly, and this class stores nothing from it.
            Return GetMembersByMdx(MyHierarchy, MyMdx)

        End Get
    End Property


    Public Overrides ReadOnly Property ServerNamedSetGroups(Optional ByVal MyRefresh As Boolean = False) As NamedSetGroups
        Get
            ' The collection is built once and kept. MyRefresh replaces it with a new empty
            ' collection, which forces a reload from the server.
            If mvarServerNamedSetGroups Is Nothing OrElse MyRefresh Then
                mvarServerNamedSetGroups = New NamedSetGroups(Me)
            End If

            ' A cached collection that is not empty is returned without a server call. A load that
            ' produced no groups leaves it empty, so every later read asks the server again.
            If mvarServerNamedSetGroups.Count > 0 Then
                Return mvarServerNamedSetGroups
            End If

            Dim _Error As ApplicationError = Nothing

            ' Any error from Connect goes into _Error. What decides the next step is the
            ' IsConnected check that follows.
            If Not Me.Database.IsConnected Then
                Me.Database.Connect(_Error)
            End If

            ' Try again after connecting.
            If Not Me.Database.IsConnected Then
                Return mvarServerNamedSetGroups
            End If

            If Me.Database.IsConnected Then
                ' With no server cube definition there is nothing to read, so the empty collection
                ' comes back.
                If Me.ServerCube Is Nothing Then
                    Return mvarServerNamedSetGroups
                End If
            End If

            Try
                ' This reconnect comes before the CubeDef is read. The Finally block calls
                ' Disconnect afterwards, even if the database was already connected on entry.
                Me.Database.ReConnect(_Error, True)

                Dim _CubeDef As Microsoft.AnalysisServices.AdomdClient.CubeDef = Me.ServerCube
                If Not _CubeDef Is Nothing Then
                    If Not _CubeDef.NamedSets Is Nothing Then
                        If _CubeDef.NamedSets.Count > 0 Then
                            Dim _NamedSet As Microsoft.AnalysisServices.AdomdClient.NamedSet
                            Dim mvarNamedSet As NamedSet
                            Dim mvarNamedSetGroup As NamedSetGroup
                            Dim _Property As Microsoft.AnalysisServices.AdomdClient.Property
                            Dim propertyName As String

                            ' All server named sets go into a single group, which is created only
                            ' when the cube has at least one named set.
                            mvarNamedSetGroup = New NamedSetGroup(Me, NamedSetGroupEnum.Server)
                            mvarNamedSetGroup.Name = "Server Objects"

                            For Each _NamedSet In _CubeDef.NamedSets
                                mvarNamedSet = New NamedSet(mvarNamedSetGroup)
                                mvarNamedSet.Name = _NamedSet.Name
                                mvarNamedSet.Caption = _NamedSet.Name
                                ' The unique name is the bare set name in square brackets, so a
                                ' set named Top 10 becomes [Top 10].
                                mvarNamedSet.UniqueName = "[" & _NamedSet.Name & "]"
                                mvarNamedSet.SetExpression = _NamedSet.Expression

                                ' Lookup & set named set properties.

                                If Not _NamedSet.Properties Is Nothing AndAlso _NamedSet.Properties.Count > 0 Then
                                    For Each _Property In _NamedSet.Properties
                                        propertyName = _Property.Name

                                        ' Get property value.

                                        Select Case propertyName
                                            ' Property names are matched against the text of the
                                            ' NamedSetPropertyEnum members. A name that matches
                                            ' none of them falls to Case Else and is ignored.
                                            Case NamedSetPropertyEnum.DIMENSIONS.ToString
                                                If Not IsNothing(_Property.Value) Then
                                                    mvarNamedSet.SetDimensions = CStr(_NamedSet.Properties(7).Value)
                                                End If

                                            Case NamedSetPropertyEnum.SET_CAPTION.ToString
                                                If Not IsNothing(_Property.Value) Then
                                                    ' When present, SET_CAPTION overwrites the caption
                                                    ' that was taken from the name above.
                                                    mvarNamedSet.Caption = CStr(_NamedSet.Properties(8).Value)
                                                End If

                                            Case NamedSetPropertyEnum.Scope.ToString
                                                If Not IsNothing(_Property.Value) Then
                                                    mvarNamedSet.SetScope = CType(_NamedSet.Properties(4).Value, NamedSetScopeType)
                                                End If

                                            Case NamedSetPropertyEnum.SET_DISPLAY_FOLDER.ToString
                                                ' The display folder is set only when the server
                                                ' type is something other than OlapServerType.None.
                                                If Not IsNothing(_Property.Value) AndAlso Me.Server.ServerType <> OlapServerType.None Then
                                                    mvarNamedSet.DisplayFolder = CStr(_Property.Value)
                                                End If

                                            Case Else

                                        End Select
                                    Next
                                End If

                                ' Every set is added to the group, whether or not it had
                                ' properties.
                                mvarNamedSetGroup.NamedSets(False).Add(mvarNamedSet)
                            Next

                            ' The group is added only after all its sets have been built. An
                            ' exception part way through leaves it out of the collection.
                            mvarServerNamedSetGroups.Add(mvarNamedSetGroup)
                        End If
                    End If
                End If
            Catch ex As Exception

            Finally
                ' Disconnect after the reconnect, whether or not named sets were loaded.
                Me.Database.Disconnect()
            End Try

            ' Reached after a complete load or after an exception that was caught, so the
            ' collection may be empty or partly filled.
            Return mvarServerNamedSetGroups
        End Get
    End Property

#End Region

End Class
