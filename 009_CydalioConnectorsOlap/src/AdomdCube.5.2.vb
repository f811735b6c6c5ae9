' Copies the metadata of an ADOMD client dimension onto the connector's own Dimension object, then
' makes sure its hierarchies exist. Recognised schema properties are converted through the Clean
' helpers and stored on the dimension, while unrecognised ones are only written to debug output.
' If the target dimension has no hierarchies yet, ExtractHierarchies builds them. Otherwise, each
' ADOMD hierarchy not yet present by unique name is created, added and filled through the
' hierarchy overload of SetAdomdDefinition.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.OlapServer

Partial Public Class AdomdCube
	Inherits Cube

#Region "Methods"
#Region "Private"
	''' <summary>
	''' If either argument is Nothing, the method returns without changing anything; otherwise
	''' IsLoaded is reset to False on every call.
	''' </summary>
	Friend Sub SetAdomdDefinition(ByRef myAdomdObject As Microsoft.AnalysisServices.AdomdClient.Dimension, ByRef MyDimension As Dimension)
		If myAdomdObject Is Nothing Then Exit Sub
		If MyDimension Is Nothing Then Exit Sub

		MyDimension.AdomdObject = myAdomdObject
		MyDimension.Name = myAdomdObject.Name
		MyDimension.SetUniqueNameInternal(myAdomdObject.UniqueName)
		MyDimension.HierarchyCount = myAdomdObject.Hierarchies.Count
		MyDimension.Description = myAdomdObject.Description
		MyDimension.IsLoaded = False
		' The shared flag comes from the first hierarchy's DIMENSION_IS_SHARED property, so this
		' line needs the dimension to expose at least one hierarchy.
		MyDimension.IsShared = CleanBool(myAdomdObject.Hierarchies(0).Properties("DIMENSION_IS_SHARED").Value)

		If Not myAdomdObject.Properties Is Nothing AndAlso myAdomdObject.Properties.Count > 0 Then
			For Each prop As Microsoft.AnalysisServices.AdomdClient.Property In myAdomdObject.Properties
				Dim propertyBase As String = prop.Name

				' Property names are compared with the enum member names as strings, so a name
				' such as "DIMENSION_TYPE" must match exactly to be picked up.
				Select Case propertyBase
					Case DimensionPropertyEnum.DIMENSION_CAPTION.ToString
						' Only the caption goes into ExtendedProperties, keyed by its enum name
						' and carrying the property's type.
						MyDimension.ExtendedProperties.Add(DimensionPropertyEnum.DIMENSION_CAPTION.ToString, prop.Type, CleanValue(prop.Value))
					Case DimensionPropertyEnum.DIMENSION_TYPE.ToString
						If Not myAdomdObject.Properties(DimensionPropertyEnum.DIMENSION_TYPE.ToString).Value Is Nothing Then
							' DimensionType and OriginalDimensionType both start from the same
							' server value.
							MyDimension.DimensionType = CType(CleanInteger(myAdomdObject.Properties(DimensionPropertyEnum.DIMENSION_TYPE.ToString).Value), DimensionTypeEnum)
							MyDimension.OriginalDimensionType = CType(CleanInteger(myAdomdObject.Properties(DimensionPropertyEnum.DIMENSION_TYPE.ToString).Value), DimensionTypeEnum)
						End If
					Case DimensionPropertyEnum.DIMENSION_CARDINALITY.ToString
						If Not myAdomdObject.Properties(DimensionPropertyEnum.DIMENSION_CARDINALITY.ToString).Value Is Nothing Then MyDimension.Cardinality = CleanInteger(myAdomdObject.Properties(DimensionPropertyEnum.DIMENSION_CARDINALITY.ToString).Value)
					Case DimensionPropertyEnum.DIMENSION_ORDINAL.ToString
						If Not myAdomdObject.Properties(DimensionPropertyEnum.DIMENSION_ORDINAL.ToString).Value Is Nothing Then
							' The server ordinal also serves as the initial SortOrder.
							MyDimension.Ordinal = CleanInteger(myAdomdObject.Properties(DimensionPropertyEnum.DIMENSION_ORDINAL.ToString).Value)
							MyDimension.SortOrder = CleanInteger(myAdomdObject.Properties(DimensionPropertyEnum.DIMENSION_ORDINAL.ToString).Value)
						End If
					Case DimensionPropertyEnum.DEFAULT_HIERARCHY.ToString
						If Not myAdomdObject.Properties(DimensionPropertyEnum.DEFAULT_HIERARCHY.ToString).Value Is Nothing Then MyDimension.DefaultHierarchyName = CleanString(myAdomdObject.Properties(DimensionPropertyEnum.DEFAULT_HIERARCHY.ToString).Value)
					Case DimensionPropertyEnum.IS_VIRTUAL.ToString
						If Not myAdomdObject.Properties(DimensionPropertyEnum.IS_VIRTUAL.ToString).Value Is Nothing Then MyDimension.IsVirtual = CleanBool(myAdomdObject.Properties(DimensionPropertyEnum.IS_VIRTUAL.ToString).Value)
					Case DimensionPropertyEnum.IS_READWRITE.ToString
						If Not myAdomdObject.Properties(DimensionPropertyEnum.IS_READWRITE.ToString).Value Is Nothing Then MyDimension.IsReadWrite = CleanBool(myAdomdObject.Properties(DimensionPropertyEnum.IS_READWRITE.ToString).Value)
					Case DimensionPropertyEnum.DIMENSION_IS_VISIBLE.ToString
						If Not myAdomdObject.Properties(DimensionPropertyEnum.DIMENSION_IS_VISIBLE.ToString).Value Is Nothing Then MyDimension.IsVisible = CleanBool(myAdomdObject.Properties(DimensionPropertyEnum.DIMENSION_IS_VISIBLE.ToString).Value)
					Case Else
						' Debug.WriteLine only runs in builds with DEBUG defined, so in other
						' builds unmatched properties are silently ignored.
						System.Diagnostics.Debug.WriteLine("[AdomdCube.AddDimensions] Unknown Dimension Caption " & propertyBase)
				End Select
			Next
		End If

		' A dimension with no hierarchies yet is handed to ExtractHierarchies, and the merge loop
		' below is skipped.
		If MyDimension.Hierarchies.Count = 0 Then
			ExtractHierarchies(myAdomdObject, MyDimension)
			Exit Sub
		End If

		If myAdomdObject Is Nothing Then Exit Sub
		If myAdomdObject.Hierarchies Is Nothing Then Exit Sub

		If myAdomdObject.Hierarchies.Count > 0 Then
			For Each hier As Microsoft.AnalysisServices.AdomdClient.Hierarchy In myAdomdObject.Hierarchies
				' Hierarchies are looked up by unique name, so ones already present are left
				' untouched and repeated calls add no duplicates.
				Dim nwHierarchy As Hierarchy = CType(MyDimension.Hierarchies(hier.UniqueName), Hierarchy)
				If nwHierarchy Is Nothing Then
					If Len(hier.Name) > 0 Then
						nwHierarchy = New Hierarchy(MyDimension, hier.Name, hier.UniqueName)
					Else
						' An empty hierarchy name falls back to Me.Name, the cube's own name.
						nwHierarchy = New Hierarchy(MyDimension, Me.Name, hier.UniqueName)
					End If
					MyDimension.Hierarchies.Add(nwHierarchy)
					SetAdomdDefinition(hier, nwHierarchy)
				End If
			Next
		End If
	End Sub
#End Region
#End Region
End Class
