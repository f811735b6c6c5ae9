#Region "Imports"

Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input

Imports Cydalio.Common
Imports Cydalio.Common.Win
Imports Cydalio.Common.Win.Drawing
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Controls

Imports System.ComponentModel

Imports System.Xml
Imports System.Runtime.InteropServices
#End Region

Namespace Win.OLAP
	Partial Public MustInherit Class PivotTable
		Inherits C1FlexGrid

' Moved out of PivotTable.26.vb: ParsePivotParameters is written against another design of the class
' (names that exist nowhere in this program); nothing calls them, so they stay out of the build (README).

        Protected Overridable Sub ParsePivotParameters(ByVal MyPivotQuery As PivotQuery)
            Dim oXmlNodeListPivotParameters As XmlNode
            Dim ParameterNode As XmlNode
            Dim Parameter As PivotParameter

            oXmlNodeListPivotParameters = MyPivotQuery.PivotParametersNode
            If oXmlNodeListPivotParameters Is Nothing Then Return
            If oXmlNodeListPivotParameters.ChildNodes Is Nothing Then Return
            If oXmlNodeListPivotParameters.ChildNodes.Count = 0 Then Return

            For Each ParameterNode In oXmlNodeListPivotParameters.ChildNodes
                ' The element name must equal the PivotParameter type name exactly.
                If ParameterNode.Name = GetType(PivotParameter).Name AndAlso ParameterNode.ChildNodes IsNot Nothing AndAlso ParameterNode.ChildNodes.Count > 0 Then
                    ' The parameter is built with this table as its owner before parsing.
                    Parameter = New PivotParameter(Me)
                    ' Parameters whose Parse returns False are discarded; valid ones are appended
                    ' to the existing Parameters.
                    If Parameter.Parse(ParameterNode) Then
                        Me.PivotParameters.Add(Parameter)
                    End If
                End If
            Next

        End Sub

' Moved out of PivotTable.26.vb: ParsePivotStyles reads a single PivotStyle object (Reset, ImagesOnLeft) that exists nowhere in this program;
' only the pending report-file layer (PivotTable.23-.25) would call it.
        Protected Overridable Sub ParsePivotStyles(ByVal MyPivotQuery As PivotQuery)
            Dim oXmlNodeListPivotStylings As XmlNode
            Dim oOlapStyle As XmlNode
            Dim oName As XmlElement
            Dim oValue As XmlElement

            ' Reset runs before the early returns, so a query with no stored styles leaves the
            ' default style rather than the previous query's settings.
            Me.PivotStyle.Reset()

            oXmlNodeListPivotStylings = MyPivotQuery.PivotStylesNode
            If (oXmlNodeListPivotStylings Is Nothing) Then Return
            If (oXmlNodeListPivotStylings.ChildNodes Is Nothing) Then Return
            If (oXmlNodeListPivotStylings.ChildNodes.Count = 0) Then Return

            For Each oOlapStyle In oXmlNodeListPivotStylings.ChildNodes
                ' The element name must equal the PivotStyle type name exactly, case included, so
                ' renaming that class stops saved styles from being read.
                If oOlapStyle.Name = GetType(PivotStyle).Name AndAlso oOlapStyle.ChildNodes IsNot Nothing AndAlso oOlapStyle.ChildNodes.Count > 0 Then

                    oName = CType(oOlapStyle.SelectSingleNode("Name"), XmlElement)
                    If (oName IsNot Nothing) AndAlso Not String.IsNullOrEmpty(oName.InnerText) Then

                        oValue = CType(oOlapStyle.SelectSingleNode("Value"), XmlElement)
                        If (oValue IsNot Nothing) AndAlso Not String.IsNullOrEmpty(oValue.InnerText) Then

                            ' Values that fail ParsePivotStyleString are skipped, and that property
                            ' keeps its reset value.
                            If Me.ParsePivotStyleString(oValue.InnerText) Then
                                ' The value is passed as a String, and SetProperty receives
                                ' the stored name as it stands.
                                Me.PivotStyles.SetProperty(oName.InnerText, GetType(String), oValue.InnerText)
                            End If

                        End If
                    End If
                End If
            Next

        End Sub

End Class
End Namespace
