Imports Cydalio.Common.Constants

''' <summary>
''' Settings that 011's editors and dialogs (DialogDesignRankAnalysis, PowerSegmentation,
''' PowerMDXEditor, PowerDAXEditor) set on the tab control and its pages and that these hold under no other name,
''' kept as stored values; the language the dialog gives the control is kept the same way.
''' </summary>
Partial Public Class CPTabControl
    Public Property FocusColor As Color
    Public Property ScrollOffset As Integer
    Public Property ShowToolTips As Boolean
    Public Property ActiveTabColor As Color
    Public Property AutoColorSchema As Boolean
    Public Property BackColorSchema As ColorSchemaEnum
    Public Property ImageVisible As Boolean
    Public Property Multiline As Boolean
    Public Property HoverUnderline As Boolean
    Public Property RaisedTabs As Boolean
    Public Property Languages As LanguageEnum

    Public Sub SetLanguage(ByVal MyLanguage As LanguageEnum)
        Me.Languages = MyLanguage
    End Sub
End Class

Partial Public Class CPTabPage
    Public Property ButtonIcon As Icon
    Public Property IconSelected As Icon
End Class
