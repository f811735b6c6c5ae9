Namespace My.Resources

    '''<summary>
    '''  Strings of PowerPanels.resx (menu captions and labels of the pivot table).
    '''</summary>
    Friend Class PowerPanels

        Private Shared resourceMan As Global.System.Resources.ResourceManager
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("PowerPanels", GetType(PowerPanels).Assembly)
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

        Friend Shared ReadOnly Property ELEMENT_CURRENT_VALUE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CURRENT_VALUE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DIFFERENCE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DIFFERENCE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MEMBERS() As String
            Get
                Return ResourceManager.GetString("ELEMENT_MEMBERS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_UNKNOWN() As String
            Get
                Return ResourceManager.GetString("ELEMENT_UNKNOWN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_UPDATED_VALUE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_UPDATED_VALUE", resourceCulture)
            End Get
        End Property

    End Class

End Namespace
