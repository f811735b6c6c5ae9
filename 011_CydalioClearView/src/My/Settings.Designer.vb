Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "11.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Header")>  _
        Public Property PrintingHeaderText() As String
            Get
                Return CType(Me("PrintingHeaderText"),String)
            End Get
            Set
                Me("PrintingHeaderText") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Footer")>  _
        Public Property PrintingFooterText() As String
            Get
                Return CType(Me("PrintingFooterText"),String)
            End Get
            Set
                Me("PrintingFooterText") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property PrintingIncludeObjectProperties() As Boolean
            Get
                Return CType(Me("PrintingIncludeObjectProperties"),Boolean)
            End Get
            Set
                Me("PrintingIncludeObjectProperties") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property PrintingCompanyLogo() As String
            Get
                Return CType(Me("PrintingCompanyLogo"),String)
            End Get
            Set
                Me("PrintingCompanyLogo") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Left")>  _
        Public Property PrintingCompanyLogoPosition() As String
            Get
                Return CType(Me("PrintingCompanyLogoPosition"),String)
            End Get
            Set
                Me("PrintingCompanyLogoPosition") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property MarginLineLeft() As Boolean
            Get
                Return CType(Me("MarginLineLeft"),Boolean)
            End Get
            Set
                Me("MarginLineLeft") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property MarginLineRight() As Boolean
            Get
                Return CType(Me("MarginLineRight"),Boolean)
            End Get
            Set
                Me("MarginLineRight") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property MarginLineTop() As Boolean
            Get
                Return CType(Me("MarginLineTop"),Boolean)
            End Get
            Set
                Me("MarginLineTop") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property MarginLineBottom() As Boolean
            Get
                Return CType(Me("MarginLineBottom"),Boolean)
            End Get
            Set
                Me("MarginLineBottom") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
        Public Property MarginColorLeft() As Global.System.Drawing.Color
            Get
                Return CType(Me("MarginColorLeft"),Global.System.Drawing.Color)
            End Get
            Set
                Me("MarginColorLeft") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
        Public Property MarginColorRight() As Global.System.Drawing.Color
            Get
                Return CType(Me("MarginColorRight"),Global.System.Drawing.Color)
            End Get
            Set
                Me("MarginColorRight") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
        Public Property MarginColorTop() As Global.System.Drawing.Color
            Get
                Return CType(Me("MarginColorTop"),Global.System.Drawing.Color)
            End Get
            Set
                Me("MarginColorTop") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
        Public Property MarginColorBottom() As Global.System.Drawing.Color
            Get
                Return CType(Me("MarginColorBottom"),Global.System.Drawing.Color)
            End Get
            Set
                Me("MarginColorBottom") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Header")>  _
        Public Property HeaderTextLeft() As String
            Get
                Return CType(Me("HeaderTextLeft"),String)
            End Get
            Set
                Me("HeaderTextLeft") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property HeaderTextCenter() As String
            Get
                Return CType(Me("HeaderTextCenter"),String)
            End Get
            Set
                Me("HeaderTextCenter") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property HeaderTextRight() As String
            Get
                Return CType(Me("HeaderTextRight"),String)
            End Get
            Set
                Me("HeaderTextRight") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Tahoma, 8.25pt")>  _
        Public Property HeaderFontLeft() As Global.System.Drawing.Font
            Get
                Return CType(Me("HeaderFontLeft"),Global.System.Drawing.Font)
            End Get
            Set
                Me("HeaderFontLeft") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Tahoma, 8.25pt")>  _
        Public Property HeaderFontCenter() As Global.System.Drawing.Font
            Get
                Return CType(Me("HeaderFontCenter"),Global.System.Drawing.Font)
            End Get
            Set
                Me("HeaderFontCenter") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Tahoma, 8.25pt")>  _
        Public Property HeaderFontRight() As Global.System.Drawing.Font
            Get
                Return CType(Me("HeaderFontRight"),Global.System.Drawing.Font)
            End Get
            Set
                Me("HeaderFontRight") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
        Public Property HeaderColorLeft() As Global.System.Drawing.Color
            Get
                Return CType(Me("HeaderColorLeft"),Global.System.Drawing.Color)
            End Get
            Set
                Me("HeaderColorLeft") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
        Public Property HeaderColorCenter() As Global.System.Drawing.Color
            Get
                Return CType(Me("HeaderColorCenter"),Global.System.Drawing.Color)
            End Get
            Set
                Me("HeaderColorCenter") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
        Public Property HeaderColorRight() As Global.System.Drawing.Color
            Get
                Return CType(Me("HeaderColorRight"),Global.System.Drawing.Color)
            End Get
            Set
                Me("HeaderColorRight") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property FooterTextLeft() As String
            Get
                Return CType(Me("FooterTextLeft"),String)
            End Get
            Set
                Me("FooterTextLeft") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property FooterTextCenter() As String
            Get
                Return CType(Me("FooterTextCenter"),String)
            End Get
            Set
                Me("FooterTextCenter") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Footer")>  _
        Public Property FooterTextRight() As String
            Get
                Return CType(Me("FooterTextRight"),String)
            End Get
            Set
                Me("FooterTextRight") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Tahoma, 8.25pt")>  _
        Public Property FooterFontLeft() As Global.System.Drawing.Font
            Get
                Return CType(Me("FooterFontLeft"),Global.System.Drawing.Font)
            End Get
            Set
                Me("FooterFontLeft") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Tahoma, 8.25pt")>  _
        Public Property FooterFontCenter() As Global.System.Drawing.Font
            Get
                Return CType(Me("FooterFontCenter"),Global.System.Drawing.Font)
            End Get
            Set
                Me("FooterFontCenter") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Tahoma, 8.25pt")>  _
        Public Property FooterFontRight() As Global.System.Drawing.Font
            Get
                Return CType(Me("FooterFontRight"),Global.System.Drawing.Font)
            End Get
            Set
                Me("FooterFontRight") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
        Public Property FooterColorLeft() As Global.System.Drawing.Color
            Get
                Return CType(Me("FooterColorLeft"),Global.System.Drawing.Color)
            End Get
            Set
                Me("FooterColorLeft") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
        Public Property FooterColorCenter() As Global.System.Drawing.Color
            Get
                Return CType(Me("FooterColorCenter"),Global.System.Drawing.Color)
            End Get
            Set
                Me("FooterColorCenter") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
        Public Property FooterColorRight() As Global.System.Drawing.Color
            Get
                Return CType(Me("FooterColorRight"),Global.System.Drawing.Color)
            End Get
            Set
                Me("FooterColorRight") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property PictureLogoHeader() As String
            Get
                Return CType(Me("PictureLogoHeader"),String)
            End Get
            Set
                Me("PictureLogoHeader") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property PictureLogoFooter() As String
            Get
                Return CType(Me("PictureLogoFooter"),String)
            End Get
            Set
                Me("PictureLogoFooter") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Left")>  _
        Public Property PictureLogoPositionHeader() As String
            Get
                Return CType(Me("PictureLogoPositionHeader"),String)
            End Get
            Set
                Me("PictureLogoPositionHeader") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Left")>  _
        Public Property PictureLogoPositionFooter() As String
            Get
                Return CType(Me("PictureLogoPositionFooter"),String)
            End Get
            Set
                Me("PictureLogoPositionFooter") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property PrintingShowTitlePage() As Boolean
            Get
                Return CType(Me("PrintingShowTitlePage"),Boolean)
            End Get
            Set
                Me("PrintingShowTitlePage") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("LEFT")>  _
        Public Property PrintingHeaderAlignment() As String
            Get
                Return CType(Me("PrintingHeaderAlignment"),String)
            End Get
            Set
                Me("PrintingHeaderAlignment") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("LEFT")>  _
        Public Property PrintingFooterAlignment() As String
            Get
                Return CType(Me("PrintingFooterAlignment"),String)
            End Get
            Set
                Me("PrintingFooterAlignment") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property MarginLeft() As Integer
            Get
                Return CType(Me("MarginLeft"),Integer)
            End Get
            Set
                Me("MarginLeft") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property MarginRight() As Integer
            Get
                Return CType(Me("MarginRight"),Integer)
            End Get
            Set
                Me("MarginRight") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property MarginTop() As Integer
            Get
                Return CType(Me("MarginTop"),Integer)
            End Get
            Set
                Me("MarginTop") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property MarginBottom() As Integer
            Get
                Return CType(Me("MarginBottom"),Integer)
            End Get
            Set
                Me("MarginBottom") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Tahoma, 8.25pt")>  _
        Public Property HeaderFont() As Global.System.Drawing.Font
            Get
                Return CType(Me("HeaderFont"),Global.System.Drawing.Font)
            End Get
            Set
                Me("HeaderFont") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Tahoma, 8.25pt")>  _
        Public Property FooterFont() As Global.System.Drawing.Font
            Get
                Return CType(Me("FooterFont"),Global.System.Drawing.Font)
            End Get
            Set
                Me("FooterFont") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
        Public Property HeaderColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("HeaderColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("HeaderColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
        Public Property FooterColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("FooterColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("FooterColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property IsLanscape() As Boolean
            Get
                Return CType(Me("IsLanscape"),Boolean)
            End Get
            Set
                Me("IsLanscape") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property RecentDocuments() As Global.System.Collections.Specialized.StringCollection
            Get
                Return CType(Me("RecentDocuments"),Global.System.Collections.Specialized.StringCollection)
            End Get
            Set
                Me("RecentDocuments") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Office2007Blue")>  _
        Public Property VisualStyle() As Global.Cydalio.Common.Constants.ColorSchemaEnum
            Get
                Return CType(Me("VisualStyle"),Global.Cydalio.Common.Constants.ColorSchemaEnum)
            End Get
            Set
                Me("VisualStyle") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("English")>  _
        Public Property Language() As Global.Cydalio.Common.Constants.LanguageEnum
            Get
                Return CType(Me("Language"),Global.Cydalio.Common.Constants.LanguageEnum)
            End Get
            Set
                Me("Language") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Top")>  _
        Public Property MainTabAlignment() As Global.System.Windows.Forms.TabAlignment
            Get
                Return CType(Me("MainTabAlignment"),Global.System.Windows.Forms.TabAlignment)
            End Get
            Set
                Me("MainTabAlignment") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ShowTabs() As Boolean
            Get
                Return CType(Me("ShowTabs"),Boolean)
            End Get
            Set
                Me("ShowTabs") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ShowToolTips() As Boolean
            Get
                Return CType(Me("ShowToolTips"),Boolean)
            End Get
            Set
                Me("ShowToolTips") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property SaveAsExcel() As Boolean
            Get
                Return CType(Me("SaveAsExcel"),Boolean)
            End Get
            Set
                Me("SaveAsExcel") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.Cydalio.ClearView.My.MySettings
            Get
                Return Global.Cydalio.ClearView.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
