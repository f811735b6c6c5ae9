Namespace My.Resources

    '''<summary>
    '''  Strings of CMCalculatedMemberForm.resx (menu captions and labels of the pivot table).
    '''</summary>
    Friend Class CMCalculatedMemberForm

        Private Shared resourceMan As Global.System.Resources.ResourceManager
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("CMCalculatedMemberForm", GetType(CMCalculatedMemberForm).Assembly)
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

        Friend Shared ReadOnly Property mnuCalcVsPrevPeriod() As String
            Get
                Return ResourceManager.GetString("mnuCalcVsPrevPeriod", resourceCulture)
            End Get
        End Property

    End Class

End Namespace
