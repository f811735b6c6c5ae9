' Saves and restores a pivot table's graphs, styles, properties and show modes in the XML document
' carried by a PivotQuery. Each save method gets its target node from a helper, strips it with
' RemoveAll, and rebuilds it from the matching in-memory collection, discarding any exception. The
' parse methods work the other way: they clear the in-memory collection first and then refill it
' from the node's child elements. ParsePivotProperties reads the Name/Type/Value layout that
' SavePivotProperties writes, and ParsePivotShowModes rebuilds IntelligentTotals before deciding
' whether to call ApplyPivotShowModes.
Imports Cydalio.Olap.Data
Imports Cydalio.DBServer
Imports Cydalio.OlapServer
Imports Cydalio.Solutions
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input
Imports System.Drawing.Drawing2D
Imports System.Xml

Namespace Win.OLAP
    Partial Public MustInherit Class PivotTable
        Inherits C1FlexGrid

#Region "Methods"

#Region "Serialization"

        ''' <summary>
        ''' Save the Pivot Graphs
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overridable Sub SavePivotGraphs(ByVal MyPivotQuery As PivotQuery)
            ' Any exception is caught and dropped, so a failure partway through can leave the
            ' graph node cleared or only partly rebuilt.
            Try
                Dim mySerializedObject As XmlNode
                Dim strXML As Text.StringBuilder
                Dim CurrentChild As XmlNode

                'save pivot graphs
                If PivotGraphs IsNot Nothing Then
                    mySerializedObject = SerializeGraphs(MyPivotQuery)
                    If mySerializedObject IsNot Nothing Then
                        ' For an element, RemoveAll drops both its children and its attributes, so
                        ' the node ends up holding only what SetNodeContent writes below.
                        mySerializedObject.RemoveAll()
                        strXML = New Text.StringBuilder(String.Empty)
                        For Each myPivotGraph As PivotGraph In PivotGraphs
                            ' Every graph's serialized text is joined into one string before the
                            ' node is written once. If PivotGraphs is empty but not Nothing, the
                            ' node is written with an empty string.
                            strXML.Append(SerializeObjectWithOriginalTypes(myPivotGraph))
                        Next
                        SetNodeContent(mySerializedObject, strXML.ToString)
                    End If
                End If

                'save 3D graphs
                If PivotGraphs3D IsNot Nothing Then
                    ' 3D graphs follow the same clear-and-rewrite steps as the 2D graphs, but into
                    ' the node returned by SerializeGraphs3D.
                    CurrentChild = SerializeGraphs3D(MyPivotQuery)
                    If CurrentChild IsNot Nothing Then
                        CurrentChild.RemoveAll()
                        strXML = New Text.StringBuilder(String.Empty)
                        For Each myPivotGraph3D As PivotGraph3D In PivotGraphs3D
                            strXML.Append(SerializeObjectWithOriginalTypes(myPivotGraph3D))
                        Next
                        SetNodeContent(CurrentChild, strXML.ToString)
                    End If
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Save the Pivot Styles
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overridable Sub SavePivotStyles(ByVal MyPivotQuery As PivotQuery)
            Try
                Dim Node As XmlNode
                Dim CurrentChild As XmlElement

                ' The styles node is rebuilt from the current list, so an empty list clears it.
                If PivotStyleList IsNot Nothing Then
                    Node = SerializePivotStyles(MyPivotQuery)
                    If Node IsNot Nothing Then
                        Node.RemoveAll()
                        For Each myPivotStyle As PivotStyle In PivotStyleList
                            ' Each style becomes one element named after the PivotStyle type and
                            ' holds only the style's name. A style with an empty name still gets
                            ' an element, just with no content.
                            CurrentChild = CType(AddChildElement(MyPivotQuery.XMLDoc, CType(Node, XmlElement), GetType(PivotStyle).Name), XmlElement)
                            If CurrentChild IsNot Nothing Then
                                Dim strContent As String = myPivotStyle.Name
                                If Not String.IsNullOrEmpty(strContent) Then
                                    SetElementContent(CurrentChild, strContent)
                                End If
                            End If
                        Next
                    End If
                End If
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Save the PivotProperties
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overridable Sub SavePivotProperties(ByVal MyPivotQuery As PivotQuery)
            ' In Normal mode the live PivotProperties are written. In Build mode the
            ' OriginalQuery's collection is written instead. Any other mode leaves the XML
            ' untouched.
            If Me.QueryUsageMode = Solutions.QueryUsageMode.Normal Then
                Dim CurrentChild As XmlElement

                Try
                    ' When the collection is empty the node is never fetched or cleared.
                    ' Properties saved earlier therefore stay in the XML, unlike the styles node,
                    ' which is rebuilt even from an empty list.
                    If PivotProperties.Count > 0 Then
                        Dim Node As XmlNode
                        Node = SerializePivotProperties(MyPivotQuery)
                        If Node IsNot Nothing Then
                            Node.RemoveAll()
                            For Each myPivotProperty As PivotProperty In PivotProperties
                                ' Each property gets its own "Property" element, and GetXMLString
                                ' supplies its inner XML, which is the Name/Type/Value markup
                                ' ParsePivotProperties expects.
                                CurrentChild = CType(AddChildElement(MyPivotQuery.XMLDoc, CType(Node, XmlElement), "Property"), XmlElement)
                                If CurrentChild IsNot Nothing Then
                                    ' The Name, Type and Value elements are written as
                                    ' ParsePivotProperties reads them. It skips a Property without
                                    ' a non-empty Value, so an entry with an empty value is not
                                    ' read back.
                                    Dim strContent As String = myPivotProperty.GetXMLString
                                    If Not String.IsNullOrEmpty(strContent) Then
                                        SetElementInnerXml(CurrentChild, strContent)
                                    End If
                                End If
                            Next
                        End If
                    End If
                Catch ex As Exception
                End Try
            Else
                ' Build mode reads from OriginalQuery, so properties changed on this pivot are not
                ' what gets saved. Nothing is written when OriginalQuery is Nothing.
                If Me.QueryUsageMode = Solutions.QueryUsageMode.Build Then
                    If Me.OriginalQuery IsNot Nothing Then

                        Dim mySerializedObject As XmlNode
                        Dim strXML As String
                        Dim CurrentChild As XmlElement
                        Dim myOriginalProperty As PivotProperty
                        Try
                            ' As in Normal mode, an empty original collection leaves any existing
                            ' property node as it is.
                            If Me.OriginalQuery.PivotPropertyCollection.Count > 0 Then
                                mySerializedObject = SerializePivotProperties(MyPivotQuery)
                                If Not mySerializedObject Is Nothing Then
                                    mySerializedObject.RemoveAll()
                                    For Each myOriginalProperty In Me.OriginalQuery.PivotPropertyCollection
                                        CurrentChild = CType(AddChildElement(MyPivotQuery.XMLDoc, CType(mySerializedObject, XmlElement), "Property"), XmlElement)
                                        If Not CurrentChild Is Nothing Then
                                            strXML = myOriginalProperty.GetXMLString
                                            If Not String.IsNullOrEmpty(strXML) Then
                                                SetElementInnerXml(CurrentChild, strXML)
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        Catch ex As Exception
                        End Try

                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Parse the PivotProperties
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overridable Sub ParsePivotProperties(ByVal MyPivotQuery As PivotQuery)
            Dim mySerializedObject As XmlNode

            ' The collection is emptied before reading, so a missing or empty node leaves the
            ' pivot with no properties. Unlike the save methods, exceptions here are not caught
            ' and reach the caller.
            PivotProperties.Clear()
            mySerializedObject = SerializePivotProperties(MyPivotQuery)
            If mySerializedObject Is Nothing OrElse mySerializedObject.ChildNodes Is Nothing OrElse mySerializedObject.ChildNodes.Count = 0 Then
                Return
            End If

            For Each myNode As XmlNode In mySerializedObject.ChildNodes
                ' Only non-empty "Property" children count; any other element name is ignored.
                If String.Equals(myNode.LocalName, "Property") AndAlso myNode.ChildNodes IsNot Nothing AndAlso myNode.ChildNodes.Count > 0 Then
                    Dim CurrentName As XmlElement = myNode.Item("Name")
                    If CurrentName IsNot Nothing AndAlso Not String.IsNullOrEmpty(GetElementInnerText(CurrentName)) Then
                        Dim CurrentValueType As XmlElement = myNode.Item("Type")
                        Dim CurrentValue As XmlElement = myNode.Item("Value")
                        If CurrentValue IsNot Nothing AndAlso Not String.IsNullOrEmpty(GetElementInnerText(CurrentValue)) Then
                            ' The type is found by adding "System." to the stored text; for
                            ' example, "Int32" gives System.Int32. Because throwOnError is False,
                            ' an unknown name or empty text yields Nothing rather than an
                            ' exception, and that Nothing is passed to SetProperty.
                            PivotProperties.SetProperty(GetElementInnerText(CurrentName), Type.GetType("System." & GetElementInnerText(CurrentValueType), False), GetElementInnerText(CurrentValue))
                        End If
                    End If
                End If
            Next

        End Sub

        ''' <summary>
        ''' Parse the Pivot Show Modes
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overridable Sub ParsePivotShowModes(ByVal MyPivotQuery As PivotQuery)
            Dim mySerializedObject As XmlNode
            Dim PivotShowModeElement As XmlElement
            Dim NewValue As PivotShowMode
            Dim Found As Boolean = False

            ' IntelligentTotals is cleared before reading, so a missing or empty show-mode node
            ' leaves it empty and ApplyPivotShowModes is not called.
            IntelligentTotals.Clear()
            mySerializedObject = ReadPivotShowModes(MyPivotQuery)
            If mySerializedObject Is Nothing OrElse mySerializedObject.ChildNodes Is Nothing OrElse mySerializedObject.ChildNodes.Count = 0 Then
                Return
            End If

            For Each myChild As XmlNode In mySerializedObject.ChildNodes
                If String.Equals(myChild.LocalName, "PivotShowMode") AndAlso myChild.ChildNodes IsNot Nothing AndAlso myChild.ChildNodes.Count > 0 Then
                    PivotShowModeElement = myChild.Item("Value")
                    If PivotShowModeElement IsNot Nothing AndAlso Not String.IsNullOrEmpty(GetElementInnerText(PivotShowModeElement)) Then
                        ' Text that StringToPivotShowMode turns into PivotShowMode.None is
                        ' skipped, so it adds no entry.
                        NewValue = StringToPivotShowMode(GetElementInnerText(PivotShowModeElement))
                        If NewValue <> PivotShowMode.None Then
                            ' Every non-None mode is added, including any mode outside the four
                            ' cases below. Such a mode does not set Found by itself.
                            IntelligentTotals.Add(New CalculatedRowCol(0, NewValue))
                            Select Case NewValue
                                Case PivotShowMode.Descriptive
                                    Found = True
                                Case PivotShowMode.Value
                                    Found = True
                                Case PivotShowMode.Percentage
                                    Found = True
                                Case PivotShowMode.Total
                                    Found = True
                            End Select
                        End If
                    End If
                End If
            Next

            ' ApplyPivotShowModes runs once, after all entries are read, and only if at least one
            ' Descriptive, Value, Percentage or Total mode was found.
            If Found Then
                ApplyPivotShowModes(MyPivotQuery)
            End If
        End Sub

#End Region

#End Region

    End Class
End Namespace
