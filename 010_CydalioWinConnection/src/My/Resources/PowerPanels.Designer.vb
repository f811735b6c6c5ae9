Namespace My.Resources

    '''<summary>
    '''  The dialogs' captions, from PowerPanels.resx, in the language Culture selects.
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

        Friend Shared ReadOnly Property ELEMENT_ACCEPT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_ACCEPT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CANCEL() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CANCEL", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_CUBE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_CUBE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_DATABASE() As String
            Get
                Return ResourceManager.GetString("ELEMENT_DATABASE", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_HELP() As String
            Get
                Return ResourceManager.GetString("ELEMENT_HELP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_LOCATION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_LOCATION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_MENU_NEW() As String
            Get
                Return ResourceManager.GetString("ELEMENT_MENU_NEW", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SELECT() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SELECT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SERVER() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SERVER", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ELEMENT_SOLUTION() As String
            Get
                Return ResourceManager.GetString("ELEMENT_SOLUTION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CubeConnect_Title() As String
            Get
                Return ResourceManager.GetString("CubeConnect_Title", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CubeConnect_Labels_DataSource() As String
            Get
                Return ResourceManager.GetString("CubeConnect_Labels_DataSource", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CubeConnect_Tooltips_Database() As String
            Get
                Return ResourceManager.GetString("CubeConnect_Tooltips_Database", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CubeConnect_Tooltips_DataSource() As String
            Get
                Return ResourceManager.GetString("CubeConnect_Tooltips_DataSource", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CubeConnect_Tooltips_Cube() As String
            Get
                Return ResourceManager.GetString("CubeConnect_Tooltips_Cube", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CubeConnect_Tooltips_DatabaseName() As String
            Get
                Return ResourceManager.GetString("CubeConnect_Tooltips_DatabaseName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CubeConnect_Tooltips_CubeName() As String
            Get
                Return ResourceManager.GetString("CubeConnect_Tooltips_CubeName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CubeConnect_Tooltips_DataSourceCombo() As String
            Get
                Return ResourceManager.GetString("CubeConnect_Tooltips_DataSourceCombo", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
