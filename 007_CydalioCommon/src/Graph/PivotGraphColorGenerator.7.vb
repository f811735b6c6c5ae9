' Restores a graph color scheme from XML: ParserXMLNode takes an element named after the object's
' runtime type, reads a semicolon-separated "Key:value" list from its leading CDATA section, and
' copies each recognized value into the matching item name, background, plot-area or one of fifty
' data-point color fields. Values other than the name go through ExtractValue with their key
' prefix. Fields whose keys are absent keep whatever they held before the call.
Imports System.Xml

Namespace Graph
Partial Public Class PivotGraphColorGenerator

#Region " XML Functions "
  Public Function ParserXMLNode(ByVal MySourceNode As XmlNode) As Boolean
    ' Any exception is caught and discarded, so the caller only sees False. Fields assigned before
    ' the failure keep their new values, so a failed parse can leave a partial update.
    Try
      Dim myValueList() As String
      Dim myCDataRecord As XmlCDataSection
      Dim i As Integer
      Dim myValue As String

      If MySourceNode Is Nothing Then Return False
      ' The comparison uses Me.GetType, the runtime type, so a subclass instance only accepts an
      ' element carrying the subclass name. Equals here is case-sensitive, so
      ' "pivotgraphcolorgenerator" is rejected.
      If Not MySourceNode.Name.Equals(Me.GetType.Name) Then Return False
      If MySourceNode.ChildNodes Is Nothing Then Return False
      If MySourceNode.ChildNodes.Count <= 0 Then Return False
      myCDataRecord = Nothing
      ' Only the first child is examined, and the type test is exact, so a whitespace or text node
      ' placed before the CDATA section makes the method return False.
      If MySourceNode.ChildNodes(0).GetType() Is GetType(XmlCDataSection) Then
        myCDataRecord = CType(MySourceNode.ChildNodes(0), XmlCDataSection)
      End If
      If myCDataRecord IsNot Nothing AndAlso Not String.IsNullOrEmpty(myCDataRecord.InnerText) Then
        ' Splitting on ';' means no value can itself contain a semicolon. A trailing or doubled
        ' separator yields empty segments, which the check below skips. For example,
        ' "Name:Blue;PlotAreaColor:X;" gives three segments, and the last one is empty.
        myValueList = myCDataRecord.InnerText.Split(";"c)
        If myValueList Is Nothing Then Return False
        If myValueList.Length <= 0 Then Return False
        For i = myValueList.GetLowerBound(0) To myValueList.GetUpperBound(0)
          myValue = myValueList(i)
          If Not String.IsNullOrEmpty(myValue) Then
            ' Select Case True runs the first case whose test is True, so each segment sets at
            ' most one field. A segment matching no key, such as "Foo:1", is ignored. A key that
            ' appears twice takes its last value. The "Color:" suffix on each key stops
            ' "DataPoint1Color:" from matching a "DataPoint10Color:" segment, because the two
            ' differ at the character after "DataPoint1".
            Select Case True
              Case myValue.StartsWith("Name:")
                ' Replace removes every occurrence of the prefix, not just the leading one. For
                ' example, "Name:Name:Blue" becomes "Blue".
                myValue = Replace(myValue, "Name:", "")
                myValue = Replace(myValue, ";", "")
                ' An entry with nothing after the colon, such as "Name:", leaves the current item
                ' name unchanged instead of clearing it.
                If Not String.IsNullOrEmpty(myValue) Then mvarItemName = myValue
              ' The whole segment, prefix included, is passed along with the prefix text, so
              ' ExtractValue receives both the key and the raw entry. The data-point cases below
              ' follow the same pattern, one field per index from 1 to 50.
              Case myValue.StartsWith("BackgroundColor:") : mvarBackgroundColor = ExtractValue("BackgroundColor:", myValue)
              Case myValue.StartsWith("PlotAreaColor:") : mvarPlotAreaColor = ExtractValue("PlotAreaColor:", myValue)
              Case myValue.StartsWith("DataPoint1Color:") : mvarDataPoint1Color = ExtractValue("DataPoint1Color:", myValue)
              Case myValue.StartsWith("DataPoint2Color:") : mvarDataPoint2Color = ExtractValue("DataPoint2Color:", myValue)
              Case myValue.StartsWith("DataPoint3Color:") : mvarDataPoint3Color = ExtractValue("DataPoint3Color:", myValue)
              Case myValue.StartsWith("DataPoint4Color:") : mvarDataPoint4Color = ExtractValue("DataPoint4Color:", myValue)
              Case myValue.StartsWith("DataPoint5Color:") : mvarDataPoint5Color = ExtractValue("DataPoint5Color:", myValue)
              Case myValue.StartsWith("DataPoint6Color:") : mvarDataPoint6Color = ExtractValue("DataPoint6Color:", myValue)
              Case myValue.StartsWith("DataPoint7Color:") : mvarDataPoint7Color = ExtractValue("DataPoint7Color:", myValue)
              Case myValue.StartsWith("DataPoint8Color:") : mvarDataPoint8Color = ExtractValue("DataPoint8Color:", myValue)
              Case myValue.StartsWith("DataPoint9Color:") : mvarDataPoint9Color = ExtractValue("DataPoint9Color:", myValue)
              Case myValue.StartsWith("DataPoint10Color:") : mvarDataPoint10Color = ExtractValue("DataPoint10Color:", myValue)
              Case myValue.StartsWith("DataPoint11Color:") : mvarDataPoint11Color = ExtractValue("DataPoint11Color:", myValue)
              Case myValue.StartsWith("DataPoint12Color:") : mvarDataPoint12Color = ExtractValue("DataPoint12Color:", myValue)
              Case myValue.StartsWith("DataPoint13Color:") : mvarDataPoint13Color = ExtractValue("DataPoint13Color:", myValue)
              Case myValue.StartsWith("DataPoint14Color:") : mvarDataPoint14Color = ExtractValue("DataPoint14Color:", myValue)
              Case myValue.StartsWith("DataPoint15Color:") : mvarDataPoint15Color = ExtractValue("DataPoint15Color:", myValue)
              Case myValue.StartsWith("DataPoint16Color:") : mvarDataPoint16Color = ExtractValue("DataPoint16Color:", myValue)
              Case myValue.StartsWith("DataPoint17Color:") : mvarDataPoint17Color = ExtractValue("DataPoint17Color:", myValue)
              Case myValue.StartsWith("DataPoint18Color:") : mvarDataPoint18Color = ExtractValue("DataPoint18Color:", myValue)
              Case myValue.StartsWith("DataPoint19Color:") : mvarDataPoint19Color = ExtractValue("DataPoint19Color:", myValue)
              Case myValue.StartsWith("DataPoint20Color:") : mvarDataPoint20Color = ExtractValue("DataPoint20Color:", myValue)
              Case myValue.StartsWith("DataPoint21Color:") : mvarDataPoint21Color = ExtractValue("DataPoint21Color:", myValue)
              Case myValue.StartsWith("DataPoint22Color:") : mvarDataPoint22Color = ExtractValue("DataPoint22Color:", myValue)
              Case myValue.StartsWith("DataPoint23Color:") : mvarDataPoint23Color = ExtractValue("DataPoint23Color:", myValue)
              Case myValue.StartsWith("DataPoint24Color:") : mvarDataPoint24Color = ExtractValue("DataPoint24Color:", myValue)
              Case myValue.StartsWith("DataPoint25Color:") : mvarDataPoint25Color = ExtractValue("DataPoint25Color:", myValue)
              Case myValue.StartsWith("DataPoint26Color:") : mvarDataPoint26Color = ExtractValue("DataPoint26Color:", myValue)
              Case myValue.StartsWith("DataPoint27Color:") : mvarDataPoint27Color = ExtractValue("DataPoint27Color:", myValue)
              Case myValue.StartsWith("DataPoint28Color:") : mvarDataPoint28Color = ExtractValue("DataPoint28Color:", myValue)
              Case myValue.StartsWith("DataPoint29Color:") : mvarDataPoint29Color = ExtractValue("DataPoint29Color:", myValue)
              Case myValue.StartsWith("DataPoint30Color:") : mvarDataPoint30Color = ExtractValue("DataPoint30Color:", myValue)
              Case myValue.StartsWith("DataPoint31Color:") : mvarDataPoint31Color = ExtractValue("DataPoint31Color:", myValue)
              Case myValue.StartsWith("DataPoint32Color:") : mvarDataPoint32Color = ExtractValue("DataPoint32Color:", myValue)
              Case myValue.StartsWith("DataPoint33Color:") : mvarDataPoint33Color = ExtractValue("DataPoint33Color:", myValue)
              Case myValue.StartsWith("DataPoint34Color:") : mvarDataPoint34Color = ExtractValue("DataPoint34Color:", myValue)
              Case myValue.StartsWith("DataPoint35Color:") : mvarDataPoint35Color = ExtractValue("DataPoint35Color:", myValue)
              Case myValue.StartsWith("DataPoint36Color:") : mvarDataPoint36Color = ExtractValue("DataPoint36Color:", myValue)
              Case myValue.StartsWith("DataPoint37Color:") : mvarDataPoint37Color = ExtractValue("DataPoint37Color:", myValue)
              Case myValue.StartsWith("DataPoint38Color:") : mvarDataPoint38Color = ExtractValue("DataPoint38Color:", myValue)
              Case myValue.StartsWith("DataPoint39Color:") : mvarDataPoint39Color = ExtractValue("DataPoint39Color:", myValue)
              Case myValue.StartsWith("DataPoint40Color:") : mvarDataPoint40Color = ExtractValue("DataPoint40Color:", myValue)
              Case myValue.StartsWith("DataPoint41Color:") : mvarDataPoint41Color = ExtractValue("DataPoint41Color:", myValue)
              Case myValue.StartsWith("DataPoint42Color:") : mvarDataPoint42Color = ExtractValue("DataPoint42Color:", myValue)
              Case myValue.StartsWith("DataPoint43Color:") : mvarDataPoint43Color = ExtractValue("DataPoint43Color:", myValue)
              Case myValue.StartsWith("DataPoint44Color:") : mvarDataPoint44Color = ExtractValue("DataPoint44Color:", myValue)
              Case myValue.StartsWith("DataPoint45Color:") : mvarDataPoint45Color = ExtractValue("DataPoint45Color:", myValue)
              Case myValue.StartsWith("DataPoint46Color:") : mvarDataPoint46Color = ExtractValue("DataPoint46Color:", myValue)
              Case myValue.StartsWith("DataPoint47Color:") : mvarDataPoint47Color = ExtractValue("DataPoint47Color:", myValue)
              Case myValue.StartsWith("DataPoint48Color:") : mvarDataPoint48Color = ExtractValue("DataPoint48Color:", myValue)
              Case myValue.StartsWith("DataPoint49Color:") : mvarDataPoint49Color = ExtractValue("DataPoint49Color:", myValue)
              Case myValue.StartsWith("DataPoint50Color:") : mvarDataPoint50Color = ExtractValue("DataPoint50Color:", myValue)
            End Select
          End If
        Next
        ' True is returned once the CDATA text has been walked, even if no segment matched a known
        ' key.
        Return True
      End If
    Catch ex As Exception
    End Try
    ' Reached when the first child is not CDATA, when its text is empty, or after a caught
    ' exception.
    Return False
  End Function
#End Region


End Class
End Namespace
