Imports Cydalio.Common.Constants

''' <summary>
''' The view colours the explorers read per colour schema (RepositorySource.AdjustColorSchema):
''' the skin colours Cydalio.Common holds, under the names the explorers use.
''' </summary>
Friend Module ColorLib
    Friend ReadOnly Property ViewBlueBackColor As Color
        Get
            Return SkinColorConstants.BackColor_Blue2007
        End Get
    End Property
    Friend ReadOnly Property ViewBlueForeColor As Color
        Get
            Return SkinColorConstants.Blue_Control_ForeColor
        End Get
    End Property
    Friend ReadOnly Property ViewBlackBackColor As Color
        Get
            Return SkinColorConstants.BackColor_Black2007
        End Get
    End Property
    Friend ReadOnly Property ViewBlackForeColor As Color
        Get
            Return SkinColorConstants.Black_Control_ForeColor
        End Get
    End Property
    Friend ReadOnly Property ViewSilverForeColor As Color
        Get
            Return SkinColorConstants.Silver_Control_ForeColor
        End Get
    End Property
    Friend ReadOnly Property ViewWhiteBackColor As Color
        Get
            Return Color.White
        End Get
    End Property
    ''' <summary>
    ''' The skin colours hold no VS2010 colour of their own: the 2010 blue back colour.
    ''' </summary>
    Friend ReadOnly Property ViewVS2010BackColor As Color
        Get
            Return SkinColorConstants.BackColor_Blue2010
        End Get
    End Property
End Module
