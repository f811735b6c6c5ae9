' Reads OLAP schema rowsets through ADOMD.NET to fill the cube's model: member properties for one
' member, hierarchies for one dimension, and the dimensions linked to one measure group. Each
' method switches to Database.Name, narrows the rowset by this cube's Name plus the caller's
' object, reads the first table and copies only columns whose StrDsNtg value is non-empty, so
' blank columns keep the model's defaults. Member properties and measure group dimensions query
' through a new connection built from Database.ActiveConnection and disposed by Using, while
' GetHierarchies opens and uses the active connection itself. Every exception is swallowed, so
' callers get whatever was built before the failure.
Imports Cydalio.Common.Data
Imports Cydalio.Common
Imports Microsoft.AnalysisServices.AdomdClient


Partial Public Class AdomdCube
  Inherits Cube
  ''' <summary>
  ''' Adds one MemberProperty to MyMember for each MDSCHEMA_PROPERTIES row matching the member's
  ''' cube, dimension, hierarchy, level and unique name; no rows or any error leaves the member
  ''' unchanged.
  ''' </summary>
  Private Sub ExtractMemberProperty(ByRef MyMember As Member)

    Try
      ' Using disposes only this connection, so the shared active connection is not closed here.
      Using cn As New AdomdConnection(CType(Database.ActiveConnection, AdomdConnection))

        If cn.State = ConnectionState.Closed Then cn.Open()

        If cn.State = ConnectionState.Open Then
          ' Schema rowsets answer for the current database, so the connection is pointed at this
          ' cube's database before querying.
          cn.ChangeDatabase(Database.Name)

          Dim r As New AdomdRestrictionCollection
          r.Add(New AdomdRestriction("CUBE_NAME", Name))
          r.Add(New AdomdRestriction("DIMENSION_UNIQUE_NAME", MyMember.Dimension.UniqueName))
          r.Add(New AdomdRestriction("HIERARCHY_UNIQUE_NAME", MyMember.Hierarchy.UniqueName))
          r.Add(New AdomdRestriction("LEVEL_UNIQUE_NAME", MyMember.Level.UniqueName))
          r.Add(New AdomdRestriction("MEMBER_UNIQUE_NAME", MyMember.UniqueName))

          Dim t As DataTable = Nothing
          t = cn.GetSchemaDataSet("MDSCHEMA_PROPERTIES", r).Tables(0)
          ' An empty result ends the method quietly, adding no properties.
          If t Is Nothing Then Exit Sub
          If t.Rows Is Nothing Then Exit Sub
          If t.Rows.Count <= 0 Then Exit Sub

          For Each MyRow As DataRow In t.Rows
            Dim MyProperty As MemberProperty = New MemberProperty(MyMember)

            If Not StrDsNtg(MyRow("PROPERTY_NAME")) = String.Empty Then
              MyProperty.Name = CleanNameString(MyRow("PROPERTY_NAME"))
            End If

            If Not StrDsNtg(MyRow("PROPERTY_CAPTION")) = String.Empty Then
              MyProperty.Caption = CleanNameString(MyRow("PROPERTY_CAPTION"))
            End If

            MyMember.MemberProperties.Add(MyProperty)

          Next


        End If
      End Using
    Catch ex As Exception
    End Try
  End Sub

  ''' <summary>
  ''' Returns a new Hierarchies holding one Hierarchy per MDSCHEMA_HIERARCHIES row for MyDim in this
  ''' cube; a missing active connection gives an empty collection.
  ''' </summary>
  Private Function GetHierarchies(ByVal MyDim As Dimension) As Hierarchies
    Dim FHierarchies As New Hierarchies
    Dim r As New AdomdRestrictionCollection
    Try
      If Database.ActiveConnection Is Nothing Then
        Return FHierarchies
      End If
      Dim cn As AdomdConnection = CType(Database.ActiveConnection, AdomdConnection)
      ' The active connection is opened if closed and left open afterwards for later callers.
      If cn.State = ConnectionState.Closed Then cn.Open()

      cn.ChangeDatabase(Database.Name)

      r.Add(New AdomdRestriction("CUBE_NAME", Name))
      r.Add(New AdomdRestriction("DIMENSION_UNIQUE_NAME", MyDim.UniqueName))

      Dim MyTable As DataTable = Nothing
      MyTable = cn.GetSchemaDataSet("MDSCHEMA_HIERARCHIES", r).Tables(0)
      ' Exit Try jumps to the final Return, giving back the empty collection.
      If MyTable Is Nothing Then Exit Try
      If MyTable.Rows Is Nothing Then Exit Try
      If MyTable.Rows.Count <= 0 Then Exit Try

      For Each MyRow As DataRow In MyTable.Rows
        Dim MyHierarchy As Hierarchy

        MyHierarchy = New Hierarchy(MyDim)

        If Not StrDsNtg(MyRow("HIERARCHY_NAME")) = String.Empty Then
          MyHierarchy.Name = CleanNameString(MyRow("HIERARCHY_NAME"))
        End If

        If Not StrDsNtg(MyRow("HIERARCHY_UNIQUE_NAME")) = String.Empty Then
          MyHierarchy.UniqueName = CleanNameString(MyRow("HIERARCHY_UNIQUE_NAME"))
        End If

        If Not StrDsNtg(MyRow("HIERARCHY_CAPTION")) = String.Empty Then
          MyHierarchy.Caption = CleanNameString(MyRow("HIERARCHY_CAPTION"))
        End If

        If Not StrDsNtg(MyRow("DIMENSION_TYPE")) = String.Empty Then
          ' The numeric rowset value is cast directly onto DimensionTypeEnum.
          MyHierarchy.DimensionType = CType(MyRow("DIMENSION_TYPE"), DimensionTypeEnum)
        End If

        If Not StrDsNtg(MyRow("HIERARCHY_CARDINALITY")) = String.Empty Then
          MyHierarchy.Cardinality = CInt(MyRow("HIERARCHY_CARDINALITY"))
        End If

        If Not StrDsNtg(MyRow("DEFAULT_MEMBER")) = String.Empty Then
          MyHierarchy.DefaultMember = CleanNameString(MyRow("DEFAULT_MEMBER"))
        End If

        If Not StrDsNtg(MyRow("ALL_MEMBER")) = String.Empty Then
          MyHierarchy.AllMember = CleanNameString(MyRow("ALL_MEMBER"))
        End If

        If Not StrDsNtg(MyRow("STRUCTURE")) = String.Empty Then
          MyHierarchy.Structure = CInt(MyRow("STRUCTURE"))
        End If

        If Not StrDsNtg(MyRow("IS_VIRTUAL")) = String.Empty Then
          MyHierarchy.IsVirtual = CBool(MyRow("IS_VIRTUAL"))
        End If

        If Not StrDsNtg(MyRow("IS_READWRITE")) = String.Empty Then
          MyHierarchy.IsReadWrite = CBool(MyRow("IS_READWRITE"))
        End If

        If Not StrDsNtg(MyRow("DIMENSION_IS_VISIBLE")) = String.Empty Then
          MyHierarchy.IsVisble = CBool(MyRow("DIMENSION_IS_VISIBLE"))
        End If

        If Not StrDsNtg(MyRow("HIERARCHY_ORDINAL")) = String.Empty Then
          MyHierarchy.Ordinal = CInt(MyRow("HIERARCHY_ORDINAL"))
        End If

        If Not StrDsNtg(MyRow("DIMENSION_IS_SHARED")) = String.Empty Then
          MyHierarchy.DimensionIsShared = CBool(MyRow("DIMENSION_IS_SHARED"))
        End If

        ' On Cognos servers HIERARCHY_DISPLAY_FOLDER is not read, so DisplayFolder keeps its
        ' default there.
        If Not Me.Server.ServerType = OlapServerType.Cognos Then
          If Not StrDsNtg(MyRow("HIERARCHY_DISPLAY_FOLDER")) = String.Empty Then
            MyHierarchy.DisplayFolder = CleanNameString(MyRow("HIERARCHY_DISPLAY_FOLDER"))
          End If
        End If

        ' Hierarchies are added one by one, so an exception on a later row still returns the ones
        ' already added.
        FHierarchies.Add(MyHierarchy)
      Next
    Catch ex As Exception
    End Try
    Return FHierarchies
  End Function


  ''' <summary>
  ''' Links MyMeasureGroup to the cube's dimensions listed in MDSCHEMA_MEASUREGROUP_DIMENSIONS and
  ''' marks which of them are fact dimensions.
  ''' </summary>
  Private Sub ExtractMeasureGroupDimensions(ByRef MyMeasureGroup As MeasureGroup)
    Dim MyDimName As String = Nothing

    Try
      Using cn As New AdomdConnection(CType(Database.ActiveConnection, AdomdConnection))

        If cn.State = ConnectionState.Closed Then cn.Open()

        If cn.State = ConnectionState.Open Then
          cn.ChangeDatabase(Database.Name)
          Dim r As New AdomdRestrictionCollection

          r.Add(New AdomdRestriction("CUBE_NAME", Name))
          r.Add(New AdomdRestriction("MEASUREGROUP_NAME", MyMeasureGroup.Name))

          Dim t As DataTable = Nothing
          t = cn.GetSchemaDataSet("MDSCHEMA_MEASUREGROUP_DIMENSIONS", r).Tables(0)

          If Not t Is Nothing Then
            If t.Rows Is Nothing Then Exit Sub
            If t.Rows.Count <= 0 Then Exit Sub

            Dim MyDim As Dimension = Nothing
            For Each MyRow As DataRow In t.Rows
              ' Resetting per row stops a row without a unique name from reusing the previous
              ' row's dimension for Add or IsFact.
              MyDimName = String.Empty
              MyDim = Nothing

              If Not StrDsNtg(MyRow("DIMENSION_UNIQUE_NAME")) = String.Empty Then
                MyDimName = TryCast(MyRow("DIMENSION_UNIQUE_NAME"), String)
              End If

              If Not String.IsNullOrEmpty(MyDimName) Then
                ' The dimension comes from mvarDimensions by unique name, so that collection must
                ' already be filled; the measure group and the cube then share this same object,
                ' and IsFact set below shows on both.
                MyDim = CType(mvarDimensions(MyDimName), Dimension)
                MyMeasureGroup.Dimensions.Add(MyDim)
              End If

              If Not MyDim Is Nothing Then
                If Not StrDsNtg(MyRow("DIMENSION_IS_FACT_DIMENSION")) = String.Empty Then
                  MyDim.IsFact = CBool(MyRow("DIMENSION_IS_FACT_DIMENSION"))
                End If
              End If
            Next
          End If
        End If
      End Using
    Catch ex As Exception
    End Try
  End Sub


End Class
