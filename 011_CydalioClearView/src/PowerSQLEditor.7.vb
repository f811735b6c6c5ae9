' Holds two strings that other members of this partial form class share, exposed as FindString and
' ReplaceString. Each getter turns a missing value into an empty string in its backing field
' before returning it.
Imports System.IO


Imports System.Text.RegularExpressions

Imports PowerPanels.Repositories

Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Ribbon

Imports Cydalio.Common
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Win

Imports Cydalio.Solutions
Imports Cydalio.Win.Solutions
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL

Imports ICSharpCode.TextEditor.Document
Imports ICSharpCode.TextEditor.Actions

Partial Public Class PowerSQLEditor
    Inherits C1RibbonForm

#Region " Provate Variables "

#End Region

#Region " Properties "

    ''' <summary>
    ''' Reading this property also writes the normalized value back to mvarFindString, so the field
    ''' no longer holds Nothing after the first read.
    ''' </summary>
    Friend Property FindString() As String
        Get
            ' Nothing is turned into String.Empty, so callers never get Nothing.
            If (String.IsNullOrEmpty(mvarFindString)) Then mvarFindString = String.Empty
            Return mvarFindString
        End Get
        Set(ByVal Value As String)
            ' Stores the value as given. Nothing is accepted here and is only replaced on the next
            ' read.
            mvarFindString = Value
        End Set
    End Property

    Friend Property ReplaceString() As String
        Get
            ' Follows the same rule as FindString, writing String.Empty back into
            ' mvarReplaceString.
            If (String.IsNullOrEmpty(mvarReplaceString)) Then mvarReplaceString = String.Empty
            Return mvarReplaceString
        End Get
        Set(ByVal Value As String)
            mvarReplaceString = Value
        End Set
    End Property

#End Region


#Region " Create new sql file "


#End Region

#Region " Find Text "



#End Region

#Region " Replace Code "



#End Region


End Class
