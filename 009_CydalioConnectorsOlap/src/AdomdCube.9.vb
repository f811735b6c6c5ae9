' Builds this cube's KPI object from an ADOMD client KPI. It copies the name, caption, graphics
' and description, then splits the display folder into a parent path and a last folder segment.
' Finally it scans the server property collection to fill the value, goal, status, trend and
' weight expressions and the measure group name. Each call returns a new KPI bound to this cube.
' The property scan runs after the direct copies, so a non-null graphic property replaces the
' graphic copied earlier.
Imports System.Runtime.CompilerServices

Partial Public Class AdomdCube
    Inherits Cube

#Region "  KPI  "
    <MethodImpl(MethodImplOptions.NoInlining)>
    Private Function GetKPI(ByRef MyAdoMdKPI As Microsoft.AnalysisServices.AdomdClient.Kpi) As KPI
        Dim pRet As KPI
        Dim sTempName As String
        Dim iSeperator As Integer
        Dim aTemp() As String
        Dim val As String
        Dim sPropertyName As String

        pRet = New KPI(Me)
        pRet.Name = MyAdoMdKPI.Name
        pRet.Caption = MyAdoMdKPI.Caption
        pRet.StatusGraphic = MyAdoMdKPI.StatusGraphic
        pRet.TrendGraphic = MyAdoMdKPI.TrendGraphic
        pRet.Description = MyAdoMdKPI.Description

        ' A single leading backslash is removed, so "\Sales\Q1" becomes "Sales\Q1". A null or
        ' empty folder becomes String.Empty, which also skips the two folder steps below.
        If Not String.IsNullOrEmpty(MyAdoMdKPI.DisplayFolder) Then
            If Not (Left(MyAdoMdKPI.DisplayFolder, 1) = "\") Then
                pRet.DisplayFolder = MyAdoMdKPI.DisplayFolder
            Else
                pRet.DisplayFolder = MyAdoMdKPI.DisplayFolder.Substring(1)
            End If
        Else
            pRet.DisplayFolder = String.Empty
        End If

        ' ParentPath is everything before the last backslash, so "Sales\Margins\Q1" gives
        ' "Sales\Margins". A single segment such as "Q1" gives "". ParentPath is left unset when
        ' the folder is empty.
        If Not String.IsNullOrEmpty(pRet.DisplayFolder) Then
            sTempName = pRet.DisplayFolder
            iSeperator = sTempName.LastIndexOf("\"c)
            If iSeperator >= 0 Then
                sTempName = Left(sTempName, iSeperator)
            Else
                sTempName = ""
            End If
            pRet.ParentPath = sTempName
        End If

        ' DisplayFolder is then cut to its last segment, so "Sales\Margins\Q1" becomes "Q1". A
        ' trailing backslash, as in "Sales\", leaves an empty DisplayFolder.
        If Not String.IsNullOrEmpty(pRet.DisplayFolder) Then
            val = pRet.DisplayFolder
            aTemp = pRet.DisplayFolder.Split("\"c)
            If aTemp IsNot Nothing AndAlso aTemp.Length > 0 Then
                val = aTemp(UBound(aTemp))
            End If
            pRet.DisplayFolder = val
        End If

        ' Each recognized property name maps to one field, and a DBNull value leaves that field
        ' unchanged. Unrecognized names are ignored. The value is looked up again by name in the
        ' collection rather than read from Property1.
        If MyAdoMdKPI.Properties IsNot Nothing AndAlso MyAdoMdKPI.Properties.Count > 0 Then
            For Each Property1 As Microsoft.AnalysisServices.AdomdClient.Property In MyAdoMdKPI.Properties
                sPropertyName = Property1.Name
                If sPropertyName = "KPI_VALUE" Then
                    If Not IsDBNull(MyAdoMdKPI.Properties("KPI_VALUE").Value) Then
                        pRet.ValueExpression = CStr(MyAdoMdKPI.Properties("KPI_VALUE").Value)
                    End If
                ElseIf sPropertyName = "KPI_GOAL" Then
                    If Not IsDBNull(MyAdoMdKPI.Properties("KPI_GOAL").Value) Then
                        pRet.GoalExpression = CStr(MyAdoMdKPI.Properties("KPI_GOAL").Value)
                    End If
                ElseIf sPropertyName = "KPI_STATUS" Then
                    If Not IsDBNull(MyAdoMdKPI.Properties("KPI_STATUS").Value) Then
                        pRet.StatusExpression = CStr(MyAdoMdKPI.Properties("KPI_STATUS").Value)
                    End If
                ElseIf sPropertyName = "KPI_TREND" Then
                    If Not IsDBNull(MyAdoMdKPI.Properties("KPI_TREND").Value) Then
                        pRet.TrendExpression = CStr(MyAdoMdKPI.Properties("KPI_TREND").Value)
                    End If
                ElseIf sPropertyName = "KPI_STATUS_GRAPHIC" Then
                    If Not IsDBNull(MyAdoMdKPI.Properties("KPI_STATUS_GRAPHIC").Value) Then
                        pRet.StatusGraphic = CStr(MyAdoMdKPI.Properties("KPI_STATUS_GRAPHIC").Value)
                    End If
                ElseIf sPropertyName = "KPI_TREND_GRAPHIC" Then
                    If Not IsDBNull(MyAdoMdKPI.Properties("KPI_TREND_GRAPHIC").Value) Then
                        pRet.TrendGraphic = CStr(MyAdoMdKPI.Properties("KPI_TREND_GRAPHIC").Value)
                    End If
                ElseIf sPropertyName = "KPI_WEIGHT" Then
                    If Not IsDBNull(MyAdoMdKPI.Properties("KPI_WEIGHT").Value) Then
                        pRet.WeightExpression = CStr(MyAdoMdKPI.Properties("KPI_WEIGHT").Value)
                    End If
                ElseIf sPropertyName = "MEASURE_GROUP_NAME" Then
                    If Not IsDBNull(MyAdoMdKPI.Properties("MEASURE_GROUP_NAME").Value) Then
                        pRet.MeasureGroupName = CStr(MyAdoMdKPI.Properties("MEASURE_GROUP_NAME").Value)
                    End If
                ElseIf sPropertyName = "MEASUREGROUP_NAME" Then
                    If Not IsDBNull(MyAdoMdKPI.Properties("MEASUREGROUP_NAME").Value) Then
                        pRet.MeasureGroupName = CStr(MyAdoMdKPI.Properties("MEASUREGROUP_NAME").Value)
                    End If
                End If
            Next
        End If

        Return pRet
    End Function
#End Region
End Class
