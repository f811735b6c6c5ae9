' Reads cube metadata from Analysis Services through ADOMD.NET schema rowsets and turns each
' rowset row into the connector's own objects. Each query follows the same steps. It opens a
' connection if needed and refreshes metadata. It then filters the rowset with restrictions that
' start from the cube name. Finally it copies only the non-null columns onto new objects.
' GetDimensions uses the data source's shared connection directly and never closes it, while the
' member and property lookups each build their own connection from that shared one inside a Using
' block. The member lookups read unique names from the level, hierarchy and dimension objects the
' caller passes in, so those objects must already be linked to each other.
Option Explicit On
Option Strict On

Imports System

Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdCube
	Inherits Cube

       ''' <summary>
       ''' Lists every dimension of this cube. Any exception ends the listing and is passed on to
       ''' the caller.
       ''' </summary>
       Private Function GetDimensions() As Dimensions

           ' The result starts empty and is returned as is when there is no connection object or
           ' the rowset has no rows.
           Dim myDimensions As New Dimensions
           Dim myRestrictions As AdomdRestrictionCollection = New AdomdRestrictionCollection

           Try
               If Me.MyDataSource.MyConnection Is Nothing = False Then

                   ' The shared connection is opened here only when closed and is left open
                   ' afterwards, so it stays open for the data source after this call.
                   Dim myConnection As AdomdConnection = CType(Me.MyDataSource.MyConnection, AdomdConnection)
                   If myConnection.State = ConnectionState.Closed Then
                       myConnection.Open()
                   End If

                   ' Refreshing first makes the schema query read current server metadata rather
                   ' than what the client already holds.
                   myConnection.RefreshMetadata()
                   ' Without the cube restriction, MDSCHEMA_DIMENSIONS would return dimensions of
                   ' every cube in the catalog.
                   myRestrictions.Add("CUBE_NAME", Me.Name)

                   ' Only the first table of the returned DataSet is read; the dimension rows are
                   ' in it.
                   Dim myTable As DataTable = myConnection.GetSchemaDataSet("MDSCHEMA_DIMENSIONS", myRestrictions).Tables(0)

                   'If the schema does not exist
                   If myTable Is Nothing Then
                       Return myDimensions
                   End If

                   'If no dimensions were found
                   If myTable.Rows Is Nothing Then
                       Return myDimensions
                   End If

                   'If no dimensions were found
                   If myTable.Rows.Count <= 0 Then
                       Return myDimensions
                   End If

                   For Each row As DataRow In myTable.Rows

                       Dim myDimension As New Dimension(Me)

                       ' Each column is copied only when it is not DBNull, so a null column leaves
                       ' the Dimension property at whatever value the Dimension constructor gave
                       ' it.
                       If Not IsDBNull(row("DIMENSION_UNIQUE_NAME")) Then
                           myDimension.UniqueName = CStr(row("DIMENSION_UNIQUE_NAME"))
                       End If

                       If Not IsDBNull(row("DIMENSION_TYPE")) Then
                           ' The same dimension type value is written to both DimensionType and
                           ' Type.
                           myDimension.DimensionType = CType(row("DIMENSION_TYPE"), DimensionTypeEnum)
                           myDimension.Type = CType(row("DIMENSION_TYPE"), DimensionTypeEnum)
                       End If

                       If Not IsDBNull(row("DIMENSION_CARDINALITY")) Then
                           ' CInt throws OverflowException for a cardinality above Int32.MaxValue,
                           ' for example 3000000000, and that exception ends the whole listing
                           ' through the rethrow below.
                           myDimension.Cardinality = CInt(row("DIMENSION_CARDINALITY"))
                       End If

                       If Not IsDBNull(row("DIMENSION_ORDINAL")) Then
                           myDimension.Ordinal = CInt(row("DIMENSION_ORDINAL"))
                           ' The ordinal fills both Ordinal and Position, so both start with the
                           ' server's order.
                           myDimension.Position = CInt(row("DIMENSION_ORDINAL"))
                       End If

                       If Not IsDBNull(row("DEFAULT_HIERARCHY")) Then
                           myDimension.DefaultHierarchy = CStr(row("DEFAULT_HIERARCHY"))
                       End If

                       If Not IsDBNull(row("IS_VIRTUAL")) Then
                           myDimension.IsVirtual = CBool(row("IS_VIRTUAL"))
                       End If

                       If Not IsDBNull(row("IS_READWRITE")) Then
                           myDimension.IsReadWrite = CBool(row("IS_READWRITE"))
                       End If

                       'Check visible or invisible
                       If Not IsDBNull(row("DIMENSION_IS_VISIBLE")) Then
                           myDimension.IsVisible = CBool(row("DIMENSION_IS_VISIBLE"))
                       End If

                       ' The dimension is added before its hierarchies are read, and
                       ' GetHierarchies receives this same object, so a failure there still ends
                       ' the listing after this dimension was added.
                       myDimensions.Add(myDimension)

                       Dim myHierarchies As Hierarchies = Me.GetHierarchies(myDimension)

                   Next

               End If

           Catch ex As Exception
               ' A bare Throw keeps the original stack trace, and the partly filled collection is
               ' dropped.
               Throw
           End Try

           Return myDimensions

       End Function

       ''' <summary>
       ''' Lists the members of MyLevel. It needs MyLevel.Dimension and MyLevel.Hierarchy to be
       ''' set; otherwise an exception is passed on to the caller.
       ''' </summary>
       Private Function GetMembers(ByVal MyLevel As Level) As Members

           Dim myMembers As New Members
           Dim myRestrictions As AdomdRestrictionCollection

           Try
               ' This method works on a separate connection built from the shared one, and the
               ' Using block disposes it when the block ends.
               Using myConnection As New AdomdConnection(CType(Me.MyDataSource.MyConnection, AdomdConnection))

                   If myConnection.State = ConnectionState.Closed Then
                       myConnection.Open()
                   End If

                   ' If opening did not leave the connection Open, nothing is queried and the
                   ' empty collection is returned.
                   If myConnection.State = ConnectionState.Open Then
                       myConnection.RefreshMetadata()
                       myRestrictions = New AdomdRestrictionCollection
                       myRestrictions.Add("CUBE_NAME", Me.Name)
                       ' The dimension, hierarchy and level restrictions together limit the rowset
                       ' to the members of this one level.
                       myRestrictions.Add("DIMENSION_UNIQUE_NAME", MyLevel.Dimension.UniqueName)
                       myRestrictions.Add("HIERARCHY_UNIQUE_NAME", MyLevel.Hierarchy.UniqueName)
                       myRestrictions.Add("LEVEL_UNIQUE_NAME", MyLevel.UniqueName)

                       Dim myTable As DataTable = CType(myConnection.GetSchemaDataSet("MDSCHEMA_MEMBERS", myRestrictions).Tables(0), DataTable)

                       If myTable Is Nothing = False Then
                           If myTable.Rows Is Nothing = False Then
                               If myTable.Rows.Count > 0 Then
                                   For Each row As DataRow In myTable.Rows

                                       ' Every member is created with the requested level as its
                                       ' owner.
                                       Dim myMember As New Member(MyLevel)

                                       If Not IsDBNull(row("MEMBER_NAME")) Then
                                           myMember.Name = CStr(row("MEMBER_NAME"))
                                       End If

                                       If Not IsDBNull(row("MEMBER_UNIQUE_NAME")) Then
                                           myMember.UniqueName = CStr(row("MEMBER_UNIQUE_NAME"))
                                       End If

                                       If Not IsDBNull(row("MEMBER_CAPTION")) Then
                                           myMember.Caption = CStr(row("MEMBER_CAPTION"))
                                       End If

                                       If Not IsDBNull(row("CHILDREN_CARDINALITY")) Then
                                           ' The child count is stored as a Long extended property
                                           ' named ChildCount, and only when the server supplies a
                                           ' value.
                                           myMember.ExtendedProperties.Add("ChildCount", GetType(Long), CLng(row("CHILDREN_CARDINALITY")))
                                       End If

                                       myMembers.Add(myMember, False)

                                   Next
                               End If
                           End If
                       End If

                   End If

               End Using

           Catch ex As Exception
               Throw
           End Try

           Return myMembers

       End Function

       ''' <summary>
       ''' Lists the direct children of MyParent, restricted to its cube, dimension and hierarchy.
       ''' Errors are passed on to the caller.
       ''' </summary>
       Private Function GetChildren(ByVal MyParent As Member) As Members

           Dim myMembers As New Members
           Dim myRestrictions As AdomdRestrictionCollection

           Try
               ' As in GetMembers, this method works on its own disposable connection rather than
               ' the shared one.
               Using myConnection As New AdomdConnection(CType(Me.MyDataSource.MyConnection, AdomdConnection))
                   If myConnection.State = ConnectionState.Closed Then
                       myConnection.Open()
                   End If

                   If myConnection.State = ConnectionState.Open Then
                       myConnection.RefreshMetadata()
                       myRestrictions = New AdomdRestrictionCollection
                       myRestrictions.Add("CUBE_NAME", Me.Name)
                       myRestrictions.Add("DIMENSION_UNIQUE_NAME", MyParent.Dimension.UniqueName)
                       myRestrictions.Add("HIERARCHY_UNIQUE_NAME", MyParent.Hierarchy.UniqueName)
                       myRestrictions.Add("MEMBER_UNIQUE_NAME", MyParent.UniqueName)
                       ' TREE_OP 1 is the MDSCHEMA_MEMBERS tree operator for children, so only
                       ' members one step below MyParent are returned, not MyParent itself or
                       ' deeper descendants.
                       myRestrictions.Add("TREE_OP", 1)

                       Dim myTable As DataTable = CType(myConnection.GetSchemaDataSet("MDSCHEMA_MEMBERS", myRestrictions).Tables(0), DataTable)

                       If myTable Is Nothing = False Then
                           If myTable.Rows Is Nothing = False Then
                               If myTable.Rows.Count > 0 Then
                                   ' The owning level for the children is MyParent.Parent cast to
                                   ' Level, replaced by MyParent.Parent.Parent when that exists;
                                   ' CType throws InvalidCastException if the chosen object is not
                                   ' a Level.
                                   Dim myLevel As Level
                                   myLevel = CType(MyParent.Parent, Level)
                                   If MyParent.Parent Is Nothing = False Then
                                       If MyParent.Parent.Parent Is Nothing = False Then
                                           myLevel = CType(MyParent.Parent.Parent, Level)
                                       End If
                                   End If
                                   ' All children share the single level object chosen above.
                                   For Each row As DataRow In myTable.Rows

                                       Dim myMember As New Member(myLevel)

                                       If Not IsDBNull(row("MEMBER_NAME")) Then
                                           myMember.Name = CStr(row("MEMBER_NAME"))
                                       End If

                                       If Not IsDBNull(row("MEMBER_UNIQUE_NAME")) Then
                                           myMember.UniqueName = CStr(row("MEMBER_UNIQUE_NAME"))
                                       End If

                                       If Not IsDBNull(row("MEMBER_CAPTION")) Then
                                           myMember.Caption = CStr(row("MEMBER_CAPTION"))
                                       End If

                                       If Not IsDBNull(row("CHILDREN_CARDINALITY")) Then
                                           myMember.ExtendedProperties.Add("ChildCount", GetType(Long), CLng(row("CHILDREN_CARDINALITY")))
                                       End If

                                       myMembers.Add(myMember, False)

                                   Next
                               End If
                           End If
                       End If

                   End If
               End Using

           Catch ex As Exception
               Throw
           End Try

           Return myMembers

       End Function

       ''' <summary>
       ''' Adds the properties of MyMember's level to MyMember.MemberProperties, restricting by
       ''' cube, dimension, hierarchy, level and member; it reads the level's unique name from
       ''' MyMember.Parent, so the member must already be linked to its level.
       ''' </summary>
       Private Sub ExtractMemberProperty(ByRef MyMember As Member)

           Try
               Using myConnection As New AdomdConnection(CType(Me.MyDataSource.MyConnection, AdomdConnection))
                   If myConnection.State = ConnectionState.Closed Then
                       myConnection.Open()
                   End If

                   If myConnection.State = ConnectionState.Open Then
                       myConnection.RefreshMetadata()
                       Dim myRestrictions As New AdomdRestrictionCollection
                       myRestrictions.Add("CUBE_NAME", Me.Name)
                       myRestrictions.Add("DIMENSION_UNIQUE_NAME", MyMember.Dimension.UniqueName)
                       myRestrictions.Add("HIERARCHY_UNIQUE_NAME", MyMember.Hierarchy.UniqueName)
                       myRestrictions.Add("LEVEL_UNIQUE_NAME", MyMember.Parent.UniqueName)
                       myRestrictions.Add("MEMBER_UNIQUE_NAME", MyMember.UniqueName)

                       ' MDSCHEMA_PROPERTIES is queried with the same restriction chain as the
                       ' member queries, plus the member's own unique name.
                       Dim myTable As DataTable = CType(myConnection.GetSchemaDataSet("MDSCHEMA_PROPERTIES", myRestrictions).Tables(0), DataTable)
                       If myTable Is Nothing = False Then
                           If myTable.Rows Is Nothing = False Then
                               If myTable.Rows.Count > 0 Then

                                   For Each row As DataRow In myTable.Rows

                                       ' Each property object is created with MyMember as its
                                       ' owner, and only the name and caption columns are copied.
                                       Dim myMemberProperty As New MemberProperty(MyMember)

                                       If Not IsDBNull(row("PROPERTY_NAME")) Then
                                           myMemberProperty.Name = CStr(row("PROPERTY_NAME"))
                                       End If

                                       If Not IsDBNull(row("PROPERTY_CAPTION")) Then
                                           myMemberProperty.Caption = CStr(row("PROPERTY_CAPTION"))
                                       End If

                                       ' Properties are appended to the member's existing
                                       ' collection, which is not cleared beforehand.
                                       MyMember.MemberProperties.Add(myMemberProperty)

                                   Next
                               End If
                           End If
                       End If

                   End If
               End Using

           Catch ex As Exception
           End Try

       End Sub

   End Class
