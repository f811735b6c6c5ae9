Namespace My.Resources

    '''<summary>
    '''  Strings of FormOLAPPivot.resx (menu captions and labels of the pivot table).
    '''</summary>
    Friend Class FormOLAPPivot

        Private Shared resourceMan As Global.System.Resources.ResourceManager
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("FormOLAPPivot", GetType(FormOLAPPivot).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property adodcpmenuMeasure() As String
            Get
                Return ResourceManager.GetString("adodcpmenuMeasure", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property adodcpmenuMeasureCustom() As String
            Get
                Return ResourceManager.GetString("adodcpmenuMeasureCustom", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property adodcpmenuMeasureGrandTotal() As String
            Get
                Return ResourceManager.GetString("adodcpmenuMeasureGrandTotal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property adodcpmenuMeasurePercentColumnTotal() As String
            Get
                Return ResourceManager.GetString("adodcpmenuMeasurePercentColumnTotal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property adodcpmenuNewCalcMeasure() As String
            Get
                Return ResourceManager.GetString("adodcpmenuNewCalcMeasure", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mnuCalcOnlyDifference() As String
            Get
                Return ResourceManager.GetString("mnuCalcOnlyDifference", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mnuCalcPercentToParent() As String
            Get
                Return ResourceManager.GetString("mnuCalcPercentToParent", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mnuCalcSimpleAggregation() As String
            Get
                Return ResourceManager.GetString("mnuCalcSimpleAggregation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mnuLkFMAverage() As String
            Get
                Return ResourceManager.GetString("mnuLkFMAverage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mnuLkFMAverageAdv() As String
            Get
                Return ResourceManager.GetString("mnuLkFMAverageAdv", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mnuLkFMCalcDetailSummary() As String
            Get
                Return ResourceManager.GetString("mnuLkFMCalcDetailSummary", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mnuLkFMDistinctCount() As String
            Get
                Return ResourceManager.GetString("mnuLkFMDistinctCount", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mnuLkFMMax() As String
            Get
                Return ResourceManager.GetString("mnuLkFMMax", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mnuLkFMNoOfTimes() As String
            Get
                Return ResourceManager.GetString("mnuLkFMNoOfTimes", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mnuLkFMVariance() As String
            Get
                Return ResourceManager.GetString("mnuLkFMVariance", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property mnulkFMMin() As String
            Get
                Return ResourceManager.GetString("mnulkFMMin", resourceCulture)
            End Get
        End Property

    End Class

End Namespace
