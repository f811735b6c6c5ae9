' Reads OLAP schema rowsets through ADOMD.NET to build this cube's dimension list, the members of
' one level, and the direct children of one member. Each function restricts a schema query by cube
' name and the relevant unique names, reads only the first table of the returned DataSet, walks
' its rows with an enumerator, and copies each non-null column it knows into a new object before
' adding it to the result collection. GetDimensions uses the database's ActiveConnection itself,
' while GetMembers and GetChildren build a separate AdomdConnection from it and dispose that one
' when done. When nothing can be read, the functions return empty collections, and every exception
' is rethrown to the caller.
Imports System.Data
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Common


Partial Public Class AdomdCube
    Inherits Cube

#Region "Public Methods and Functions"

    ''' <summary>
    ''' Lists the cube's dimensions from MDSCHEMA_DIMENSIONS. Any exception ends the listing and is
    ''' passed on to the caller.
    ''' </summary>
    Private Function GetDimensions() As Cydalio.Connectors.Olap.Dimensions
        Dim dms As Dimensions
        Dim rs As DataTable
        Dim rows As DataRow
        Dim res As AdomdRestrictionCollection
        Dim dm As Cydalio.Connectors.Olap.Dimension
        Dim hiers As Cydalio.Connectors.Olap.Hierarchies
        Dim ADODBcn As AdomdConnection
        Dim r As IEnumerator
        dms = New Dimensions

LoopIt:
        res = New AdomdRestrictionCollection

        Try
            ' Without an active connection there is nothing to query, so an empty collection is
            ' returned instead of Nothing.
            If Me.Database.ActiveConnection Is Nothing Then Return dms
            ADODBcn = Me.Database.ActiveConnection

            ' The shared connection is opened only when closed and is left open afterwards,
            ' because this function never closes or disposes it.
            If ADODBcn.State = ConnectionState.Closed Then ADODBcn.Open()
            ADODBcn.Connect()

            res.Add("CUBE_NAME", Me.Name)

            rs = ADODBcn.GetSchemaDataSet("MDSCHEMA_DIMENSIONS", res).Tables(0)
            If rs Is Nothing Then Return dms
            ' An empty rowset returns before the inner Try starts, so its Finally does not run for
            ' this case.
            If rs.Rows Is Nothing OrElse rs.Rows.Count <= 0 Then Return dms


            Try
                ' If this call throws, r is still Nothing, and TypeOf Nothing Is IDisposable is
                ' False, so the Finally skips disposal.
                r = rs.Rows.GetEnumerator

                While r.MoveNext

                    rows = DirectCast(r.Current, DataRow)

                    dm = New Dimension(Me)

                    ' A column is copied only when it is not DBNull, so a null column leaves that
                    ' property as the new Dimension set it.
                    If Not IsDBNull(rows("DIMENSION_UNIQUE_NAME")) Then
                        dm.UniqueName = rows("DIMENSION_UNIQUE_NAME")
                    End If

                    If Not IsDBNull(rows("DIMENSION_TYPE")) Then
                        dm.Type = rows("DIMENSION_TYPE")
                    End If

                    If Not IsDBNull(rows("DIMENSION_CARDINALITY")) Then
                        dm.Cardinality = rows("DIMENSION_CARDINALITY")
                    End If

                    If Not IsDBNull(rows("DIMENSION_ORDINAL")) Then
                        dm.Ordinal = rows("DIMENSION_ORDINAL")
                    End If

                    If Not IsDBNull(rows("DEFAULT_HIERARCHY")) Then
                        dm.DefaultHierarchyName = rows("DEFAULT_HIERARCHY")
                    End If

                    If Not IsDBNull(rows("IS_VIRTUAL")) Then
                        dm.IsVirtual = rows("IS_VIRTUAL")
                    End If

                    If Not IsDBNull(rows("IS_READWRITE")) Then dm.IsReadWrite = rows("IS_READWRITE")

                    If Not IsDBNull(rows("DIMENSION_IS_VISIBLE")) Then
                        dm.IsVisible = rows("DIMENSION_IS_VISIBLE")
                    End If

                    ' The dimension is added to the result before Hierarchies is called for it.
                    dms.Add(dm)

                    hiers = Me.Hierarchies(dm)

                End While
            Finally
                ' This runs even on an exception, before the outer Catch passes it on.
                If TypeOf r Is IDisposable Then DirectCast(r, IDisposable).Dispose()
            End Try
        Catch ex As Exception
            ' Throw without an argument rethrows the same exception and keeps its original stack
            ' trace.
            Throw
        End Try
        Return dms
    End Function


    ''' <summary>
    ''' Lists the members of one level of this cube. It returns an empty collection when the
    ''' connection cannot be opened, and passes any exception on to the caller.
    ''' </summary>
    Private Function GetMembers(ByVal MyLevel As Cydalio.Connectors.Olap.Level) As Cydalio.Connectors.Olap.Members

        Dim mems As Members
        Dim mem As Member
        Dim ADODBcn As AdomdConnection
        Dim rows As DataRow
        Dim rs As DataTable


        Dim r As IEnumerator


        ' Created before the Try, so an unopened connection still yields an empty collection
        ' rather than Nothing.
        mems = New Members
        Try


            Dim res As New AdomdRestrictionCollection

            ' This is a separate connection built from the shared one, so disposing it below
            ' leaves the database's connection as it was.
            ADODBcn = New AdomdConnection(CType(Me.Database.ActiveConnection, AdomdConnection))

            Try

                ' If the copy is still not Open after this, the block below is skipped and the
                ' empty collection is returned.
                If ADODBcn.State = ConnectionState.Closed Then ADODBcn.Open()

                If ADODBcn.State = ConnectionState.Open Then

                    ADODBcn.Connect()

                    ' Populate the restriction collection.

                    res.Add("CUBE_NAME", Me.Name)
                    ' These restrictions narrow MDSCHEMA_MEMBERS to one level, so MyLevel, its
                    ' Dimension and its Hierarchy must not be Nothing, or a NullReferenceException
                    ' reaches the caller.
                    res.Add("DIMENSION_UNIQUE_NAME", MyLevel.Dimension.UniqueName)
                    res.Add("HIERARCHY_UNIQUE_NAME", MyLevel.Hierarchy.UniqueName)
                    res.Add("LEVEL_UNIQUE_NAME", MyLevel.UniqueName)

                    ' Retrieve the DataTable.
                    rs = ADODBcn.GetSchemaDataSet("MDSCHEMA_MEMBERS", res).Tables(0)
                    ' Returning here still runs the outer Finally, so the copied connection is
                    ' disposed before the caller gets the empty collection.
                    If rs Is Nothing Then Return mems
                    If rs.Rows Is Nothing OrElse rs.Rows.Count <= 0 Then Return mems

                    Try
                        r = rs.Rows.GetEnumerator

                        While r.MoveNext

                            rows = DirectCast(r.Current, DataRow)

                            ' Every member built here is tied to MyLevel, the level that was
                            ' queried.
                            mem = New Member(MyLevel)

                            If Not IsDBNull(rows("MEMBER_NAME")) Then
                                mem.Name = rows("MEMBER_NAME")
                            End If

                            If Not IsDBNull(rows("MEMBER_UNIQUE_NAME")) Then
                                mem.UniqueName = rows("MEMBER_UNIQUE_NAME")
                            End If

                            If Not IsDBNull(rows("MEMBER_CAPTION")) Then
                                mem.Caption = rows("MEMBER_CAPTION")
                            End If

                            If Not IsDBNull(rows("CHILDREN_CARDINALITY")) Then
                                ' The child count is stored as a Long property named ChildCount;
                                ' if CLng cannot convert the value, the exception reaches the
                                ' caller.
                                mem.MemberProperties.Add("ChildCount", GetType(Long), CLng(rows("CHILDREN_CARDINALITY")))
                            End If

                            ' Members are added in the order the provider returns the rows.
                            mems.Add(mem, False)

                        End While

                    Finally
                        If TypeOf r Is IDisposable Then DirectCast(r, IDisposable).Dispose()
                    End Try

                End If
            Finally
                ' Only the copy built above is disposed. If its constructor had thrown, this Try
                ' would never have started, so the check does not find Nothing here.
                If ADODBcn Is Nothing = False Then ADODBcn.Dispose()
            End Try
        Catch ex As Exception
            Throw
        End Try
        Return mems
    End Function

    ''' <summary>
    ''' Lists the direct children of one member; like GetMembers, it passes any exception on to
    ''' the caller.
    ''' </summary>
    Private Function GetChildren(ByVal MyParent As Cydalio.Connectors.Olap.Member) As Cydalio.Connectors.Olap.Members
        Dim chldres As Members
        Dim chldre As Member
        Dim lev As Level
        Dim ADODBcn As AdomdConnection
        Dim rows As DataRow
        Dim rs As DataTable

        Dim r As IEnumerator

        Try


            ' Unlike GetMembers, the collection is created inside the Try, but any exception is
            ' rethrown either way, so the caller gets no result.
            chldres = New Members


            Dim res As New AdomdRestrictionCollection

            ' As in GetMembers, this separate connection can be disposed without touching the
            ' database's shared one.
            ADODBcn = New AdomdConnection(CType(Me.Database.ActiveConnection, AdomdConnection))
            Try

                If ADODBcn.State = ConnectionState.Closed Then ADODBcn.Open()

                If ADODBcn.State = ConnectionState.Open Then

                    ADODBcn.Connect()

                    ' Populate the restriction collection.

                    res.Add("CUBE_NAME", Me.Name)
                    res.Add("DIMENSION_UNIQUE_NAME", MyParent.Dimension.UniqueName)
                    res.Add("HIERARCHY_UNIQUE_NAME", MyParent.Hierarchy.UniqueName)
                    res.Add("MEMBER_UNIQUE_NAME", MyParent.UniqueName)
                    ' TREE_OP 1 is the OLE DB for OLAP children flag, so the rowset holds the
                    ' direct children of MyParent and not MyParent itself.
                    res.Add("TREE_OP", 1)

                    ' Retrieve the DataTable.
                    rs = ADODBcn.GetSchemaDataSet("MDSCHEMA_MEMBERS", res).Tables(0)
                    ' The outer Finally still disposes the copied connection on this early return.
                    If rs Is Nothing Then Return chldres
                    If rs.Rows Is Nothing OrElse rs.Rows.Count <= 0 Then Return chldres

                    lev = MyParent.Level

                    ' Children go on MyParent.Level.Parent when both that level and its Parent
                    ' exist; otherwise they keep MyParent.Level. If MyParent.Level is Nothing, lev
                    ' stays Nothing, and each child is built as New Member(Nothing).
                    If MyParent.Level Is Nothing = False AndAlso MyParent.Level.Parent Is Nothing = False Then lev = MyParent.Level.Parent

                    Try
                        r = rs.Rows.GetEnumerator

                        While r.MoveNext

                            rows = DirectCast(r.Current, DataRow)

                            ' All children from this call share the one level chosen above.
                            chldre = New Member(lev)

                            If Not IsDBNull(rows("MEMBER_NAME")) Then
                                chldre.Name = rows("MEMBER_NAME")
                            End If

                            If Not IsDBNull(rows("MEMBER_UNIQUE_NAME")) Then
                                chldre.UniqueName = rows("MEMBER_UNIQUE_NAME")
                            End If

                            If Not IsDBNull(rows("MEMBER_CAPTION")) Then
                                chldre.Caption = rows("MEMBER_CAPTION")
                            End If

                            ' ChildCount is filled the same way as in GetMembers, so members from
                            ' either function carry it under the same name and type.
                            If Not IsDBNull(rows("CHILDREN_CARDINALITY")) Then
                                chldre.MemberProperties.Add("ChildCount", GetType(Long), CLng(rows("CHILDREN_CARDINALITY")))
                            End If

                            chldres.Add(chldre, False)

                        End While

                    Finally
                        ' -----------------------------------------------------------------------------------
                        ' Do fall-through processing.
                        ' -----------------------------------------------------------------------------------
                        If TypeOf r Is IDisposable Then DirectCast(r, IDisposable).Dispose()
                    End Try

                End If
            Finally
                ' Disposes only the per-call copy, whether the block above returned early,
                ' finished or threw.
                If ADODBcn Is Nothing = False Then
                    ADODBcn.Dispose()
                End If
            End Try
        Catch ex As Exception
            Throw
        End Try
        ' Reached after the copy is disposed. The collection holds one child per row, or none when
        ' the connection did not open.
        Return chldres
    End Function

#End Region


End Class
