#If CrossPlatform = "" Then
#If CrossBuild Then
#Else
Imports Cydalio.Common.Utilities
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.Olap.Utilities
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Utilities
#End If
#End If

Namespace Win.OLAP.Source
    Partial Public Class DialogSelectFilterMembers
        Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Code provided by the programmer (Do not modify for project)"

#Region "IColorSchema"

#Region "MEMBERS"

#End Region
#Region "PROPERTIES"


#End Region
#Region "METHODS"


#End Region

#End Region


#Region "DECLARATIONS"


        'Members 
#End Region
#Region "INITIAL METHODS"


#End Region

#Region "LOCAL METHODS"
#End Region

#End Region

    End Class

End Namespace
