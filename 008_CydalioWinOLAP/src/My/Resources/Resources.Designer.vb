Namespace My.Resources

    '''<summary>
    '''  Strings of Resources.resx (menu captions and labels of the pivot table).
    '''</summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager
        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property DrillThrough() As String
            Get
                Return ResourceManager.GetString("DrillThrough", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DrillToLevel() As String
            Get
                Return ResourceManager.GetString("DrillToLevel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DrillToLevelWithParent() As String
            Get
                Return ResourceManager.GetString("DrillToLevelWithParent", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DrillToNextLevel() As String
            Get
                Return ResourceManager.GetString("DrillToNextLevel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DrillToNextLevelWithParent() As String
            Get
                Return ResourceManager.GetString("DrillToNextLevelWithParent", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FilterOut() As String
            Get
                Return ResourceManager.GetString("FilterOut", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GoToChild() As String
            Get
                Return ResourceManager.GetString("GoToChild", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GoToChildWithParent() As String
            Get
                Return ResourceManager.GetString("GoToChildWithParent", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ManageInColumn() As String
            Get
                Return ResourceManager.GetString("ManageInColumn", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OnlyInColumn() As String
            Get
                Return ResourceManager.GetString("OnlyInColumn", resourceCulture)
            End Get
        End Property

    End Module

End Namespace
