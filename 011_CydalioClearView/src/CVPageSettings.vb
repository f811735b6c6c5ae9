' Extends the printing page settings with report header and footer text, fonts, colours and
' alignment, margins, a company logo and a title-page option, all backed by the application's user
' settings. InitialisefromSettings copies the stored values into private fields and repairs
' missing or invalid ones. The properties then expose those fields, while the logo, title-page and
' object-properties options read and write My.Settings directly with no field in between.
' SaveSettings, also reached through the ReportSettings setter, writes an instance's values back
' and saves them. Intialise fills a lazily created paper-size collection from the printer's sizes.
Imports System.Drawing.Printing
Imports C1.C1Preview

Public Class CVPageSettings
    Inherits PageSettings

    ''' <summary>
    ''' These fields hold the header and footer values between InitialisefromSettings and
    ''' SaveSettings; until InitialisefromSettings runs they hold Nothing or the type's default,
    ''' which for a Color is Color.Empty.
    ''' </summary>
    Dim mvarHeaderText As String
    Dim mvarHeaderFont As Font
    Dim mvarFooterText As String
    Dim mvarFooterFont As Font
    Dim mvarHeaderColor As Color
    Dim mvarFooterColor As Color
    Dim mvarHeaderAlignment As AlignHorzEnum
    Dim mvarFooterAlignment As AlignHorzEnum
    ''' <summary>
    ''' Margins keep whatever the setter was given, negatives included; the getters clamp negatives
    ''' to zero on the way out.
    ''' </summary>
    Dim mvarMaginLeft As Integer
    Dim mvarMaginRight As Integer
    Dim mvarMaginTop As Integer
    Dim mvarMaginBottom As Integer

    ''' <summary>
    ''' Created on first use by the CVPaperSizes property, so it can stay Nothing until then.
    ''' </summary>
    Dim mvarCVPaperSizes As CVPaperSizes


#Region "Overrides"

    ''' <summary>
    ''' Must be called before the header, footer and margin properties are read if they are to
    ''' reflect the stored user settings; nothing else loads these fields from My.Settings.
    ''' </summary>
    Friend Sub InitialisefromSettings()
        Dim mySetFooterAlignment As String
        Dim mySetHeaderAlignment As String
        Dim bol As Boolean

        mvarHeaderText = My.Settings.PrintingHeaderText
        mvarHeaderFont = My.Settings.HeaderFont
        mvarFooterText = My.Settings.PrintingFooterText
        mvarFooterFont = My.Settings.FooterFont
        mvarHeaderColor = My.Settings.HeaderColor
        mvarFooterColor = My.Settings.FooterColor
        ' Left is set first so that an empty or unrecognised stored alignment string further down
        ' leaves Left in place.
        mvarHeaderAlignment = AlignHorzEnum.Left
        mvarFooterAlignment = AlignHorzEnum.Left

        mvarMaginLeft = My.Settings.MarginLeft
        mvarMaginRight = My.Settings.MarginRight
        mvarMaginTop = My.Settings.MarginTop
        mvarMaginBottom = My.Settings.MarginBottom

        ' A negative stored margin becomes zero, so a stored MarginLeft of -5 loads as 0.
        bol = mvarMaginLeft < 0
        If bol Then
            mvarMaginLeft = 0
        End If
        bol = mvarMaginRight < 0
        If bol Then
            mvarMaginRight = 0
        End If
        bol = mvarMaginTop < 0
        If bol Then
            mvarMaginTop = 0
        End If
        bol = mvarMaginBottom < 0
        If bol Then
            mvarMaginBottom = 0
        End If

        ' A font setting that was never stored yields Nothing, so an 8-point regular Tahoma font
        ' is used instead.
        bol = mvarHeaderFont Is Nothing
        If bol Then
            mvarHeaderFont = New Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)
        End If
        bol = mvarFooterFont Is Nothing
        If bol Then
            mvarFooterFont = New Font("Tahoma", 8, FontStyle.Regular, GraphicsUnit.Point)
        End If

        ' A colour that was never stored reads as Color.Empty, which is replaced by black here, as
        ' the colour getters also do.
        bol = mvarHeaderColor.Equals(System.Drawing.Color.Empty)
        If bol Then
            mvarHeaderColor = System.Drawing.Color.Black
        End If
        bol = mvarFooterColor.Equals(System.Drawing.Color.Empty)
        If bol Then
            mvarFooterColor = System.Drawing.Color.Black
        End If

        ' Only the exact strings LEFT, CENTER and RIGHT written by SaveSettings are mapped; any
        ' other text, such as MIDDLE, keeps the Left default.
        bol = Not String.IsNullOrEmpty(My.Settings.PrintingHeaderAlignment)
        If bol Then
            mySetHeaderAlignment = My.Settings.PrintingHeaderAlignment
            bol = mySetHeaderAlignment = "LEFT"
            If bol Then
                mvarHeaderAlignment = AlignHorzEnum.Left
            Else
                bol = mySetHeaderAlignment = "CENTER"
                If bol Then
                    mvarHeaderAlignment = AlignHorzEnum.Center
                Else
                    bol = mySetHeaderAlignment = "RIGHT"
                    If bol Then
                        mvarHeaderAlignment = AlignHorzEnum.Right
                    End If
                End If
            End If
        End If

        ' Same mapping as the header alignment, applied to the stored footer alignment.
        bol = Not String.IsNullOrEmpty(My.Settings.PrintingFooterAlignment)
        If bol Then
            mySetFooterAlignment = My.Settings.PrintingFooterAlignment
            bol = mySetFooterAlignment = "LEFT"
            If bol Then
                mvarFooterAlignment = AlignHorzEnum.Left
            Else
                bol = mySetFooterAlignment = "CENTER"
                If bol Then
                    mvarFooterAlignment = AlignHorzEnum.Center
                Else
                    bol = mySetFooterAlignment = "RIGHT"
                    If bol Then
                        mvarFooterAlignment = AlignHorzEnum.Right
                    End If
                End If
            End If
        End If

    End Sub

    Public Property HeaderText() As String
        Get
            Return mvarHeaderText
        End Get
        Set(ByVal value As String)
            mvarHeaderText = value
        End Set
    End Property
    Public Property HeaderFont() As Font
        Get
            Return mvarHeaderFont
        End Get
        Set(ByVal value As Font)
            mvarHeaderFont = value
        End Set
    End Property
    Public Property FooterFont() As Font
        Get
            Return mvarFooterFont
        End Get
        Set(ByVal value As Font)
            mvarFooterFont = value
        End Set
    End Property
    Public Property FooterText() As String
        Get
            Return mvarFooterText
        End Get
        Set(ByVal value As String)
            mvarFooterText = value
        End Set
    End Property
    ''' <summary>
    ''' The getter turns Color.Empty into black and writes it back to the field, so a caller that
    ''' sets Color.Empty reads black afterwards and SaveSettings stores black.
    ''' </summary>
    Public Property HeaderColor() As Color
        Get
            Dim bol As Boolean
            bol = mvarHeaderColor.Equals(System.Drawing.Color.Empty)
            If bol Then
                mvarHeaderColor = System.Drawing.Color.Black
            End If

            Return mvarHeaderColor
        End Get
        Set(ByVal value As Color)
            mvarHeaderColor = value
        End Set
    End Property
    Public Property FooterColor() As Color
        Get
            Dim bol As Boolean
            bol = mvarFooterColor.Equals(System.Drawing.Color.Empty)
            If bol Then
                mvarFooterColor = System.Drawing.Color.Black
            End If
            Return mvarFooterColor
        End Get
        Set(ByVal value As Color)
            mvarFooterColor = value
        End Set
    End Property
    ''' <summary>
    ''' There is no field behind this property: reading and writing go straight to the user setting,
    ''' and SaveSettings does not copy it.
    ''' </summary>
    Public Property IncludeObjectProperties() As Boolean
        Get
            Return My.Settings.PrintingIncludeObjectProperties
        End Get
        Set(ByVal value As Boolean)
            My.Settings.PrintingIncludeObjectProperties = value
        End Set
    End Property


    ''' <summary>
    ''' Stored directly in the user setting with no field, so a change shows up at once in every
    ''' instance that reads it.
    ''' </summary>
    Public Property CompanyLogo() As String
        Get
            Return My.Settings.PrintingCompanyLogo
        End Get
        Set(ByVal value As String)
            My.Settings.PrintingCompanyLogo = value
        End Set
    End Property
    ''' <summary>
    ''' The getter maps the stored position string to the image alignment; an empty or unknown
    ''' string gives Left.
    ''' </summary>
    Public Property CompanyLogoAlignment() As ImageAlignHorzEnum
        Get
            Dim myAlignment As String = My.Settings.PrintingCompanyLogoPosition
            Dim bol As Boolean = myAlignment = "LEFT"
            If bol Then
                Return ImageAlignHorzEnum.Left
            End If
            bol = myAlignment = "CENTER"
            If bol Then
                Return ImageAlignHorzEnum.Center
            End If
            bol = myAlignment = "RIGHT"
            If bol Then
                Return ImageAlignHorzEnum.Right
            End If
            Return ImageAlignHorzEnum.Left
        End Get
        Set(ByVal value As ImageAlignHorzEnum)
            ' An enum value other than Left, Center or Right matches no case and leaves the stored
            ' position unchanged.
            Select Case CInt(value)
                Case ImageAlignHorzEnum.Left
                    My.Settings.PrintingCompanyLogoPosition = "LEFT"
                Case ImageAlignHorzEnum.Center
                    My.Settings.PrintingCompanyLogoPosition = "CENTER"
                Case ImageAlignHorzEnum.Right
                    My.Settings.PrintingCompanyLogoPosition = "RIGHT"
            End Select


        End Set
    End Property
    Public Property HeaderAlignment() As AlignHorzEnum
        Get
            Return mvarHeaderAlignment
        End Get
        Set(ByVal value As AlignHorzEnum)
            mvarHeaderAlignment = value
        End Set
    End Property
    Public Property FooterAlignment() As AlignHorzEnum
        Get
            Return mvarFooterAlignment
        End Get
        Set(ByVal value As AlignHorzEnum)
            mvarFooterAlignment = value
        End Set
    End Property

    ''' <summary>
    ''' Read and written straight through the user setting, like the logo options.
    ''' </summary>
    Public Property ShowTitlePage() As Boolean
        Get
            Return My.Settings.PrintingShowTitlePage
        End Get
        Set(ByVal value As Boolean)
            My.Settings.PrintingShowTitlePage = value
        End Set
    End Property


    ''' <summary>
    ''' Each margin getter returns 0 for a negative field, so a MarginLeft set to -3 reads back as 0
    ''' and SaveSettings stores 0.
    ''' </summary>
    Public Property MarginLeft() As Integer
        Get
            If mvarMaginLeft < 0 Then
                Return 0
            End If
            Return mvarMaginLeft
        End Get
        Set(ByVal value As Integer)
            mvarMaginLeft = value
        End Set
    End Property
    Public Property MarginRight() As Integer
        Get
            If mvarMaginRight < 0 Then
                Return 0
            End If
            Return mvarMaginRight
        End Get
        Set(ByVal value As Integer)
            mvarMaginRight = value
        End Set
    End Property
    Public Property MarginTop() As Integer
        Get
            If mvarMaginTop < 0 Then
                Return 0
            End If
            Return mvarMaginTop
        End Get
        Set(ByVal value As Integer)
            mvarMaginTop = value
        End Set
    End Property
    Public Property MarginBottom() As Integer
        Get
            If mvarMaginBottom < 0 Then
                Return 0
            End If
            Return mvarMaginBottom
        End Get
        Set(ByVal value As Integer)
            mvarMaginBottom = value
        End Set
    End Property

    ''' <summary>
    ''' Copies the given instance, which may be this one, into the user settings and saves them; a
    ''' Nothing argument returns without changing anything.
    ''' </summary>
    Public Sub SaveSettings(ByVal MyCVPageSettings As CVPageSettings)
        Dim dmd As Boolean
        Dim mys As Int32

        dmd = MyCVPageSettings Is Nothing
        If dmd Then
            Return
        End If

        ' The landscape flag comes from the inherited PageSettings and has no field of its own in
        ' this class.
        My.Settings.IsLanscape = MyCVPageSettings.Landscape
        My.Settings.PrintingHeaderText = MyCVPageSettings.HeaderText
        My.Settings.PrintingFooterText = MyCVPageSettings.FooterText
        My.Settings.HeaderFont = MyCVPageSettings.HeaderFont
        My.Settings.FooterFont = MyCVPageSettings.FooterFont
        ' Colours and margins are read through their getters, so empty colours are stored as black
        ' and negative margins as zero.
        My.Settings.HeaderColor = MyCVPageSettings.HeaderColor
        My.Settings.FooterColor = MyCVPageSettings.FooterColor
        My.Settings.MarginLeft = MyCVPageSettings.MarginLeft
        My.Settings.MarginRight = MyCVPageSettings.MarginRight
        My.Settings.MarginTop = MyCVPageSettings.MarginTop
        My.Settings.MarginBottom = MyCVPageSettings.MarginBottom
        ' The alignment enum is converted to an integer so it can be matched against the three
        ' alignment values; any other value leaves the stored string as it was.
        mys = MyCVPageSettings.HeaderAlignment

        Select Case mys
            Case AlignHorzEnum.Left
                My.Settings.PrintingHeaderAlignment = "LEFT"
            Case AlignHorzEnum.Center
                My.Settings.PrintingHeaderAlignment = "CENTER"
            Case AlignHorzEnum.Right
                My.Settings.PrintingHeaderAlignment = "RIGHT"
        End Select

        mys = MyCVPageSettings.FooterAlignment
        Select Case mys
            Case AlignHorzEnum.Left
                My.Settings.PrintingFooterAlignment = "LEFT"
            Case AlignHorzEnum.Center
                My.Settings.PrintingFooterAlignment = "CENTER"
            Case AlignHorzEnum.Right
                My.Settings.PrintingFooterAlignment = "RIGHT"
        End Select
        ' Saving writes out every user setting, including those the logo, title-page and
        ' object-properties setters changed directly.
        My.Settings.Save()
    End Sub

#End Region

    ''' <summary>
    ''' Every call returns the same collection, created on first access.
    ''' </summary>
    Public ReadOnly Property CVPaperSizes() As CVPaperSizes
        Get
            If mvarCVPaperSizes Is Nothing Then
                mvarCVPaperSizes = New CVPaperSizes
            End If
            Return mvarCVPaperSizes
        End Get
    End Property

    ''' <summary>
    ''' Adds the printer's paper sizes to the shared collection without clearing it first, so each
    ''' call appends again.
    ''' </summary>
    Public Sub Intialise()
        Dim myPS As System.Drawing.Printing.PaperSize
        Dim bol As Boolean
        Try
            ' Any exception while reading the printer's sizes ends the loop silently, keeping the
            ' sizes added so far.
            For Each myPS In Me.PrinterSettings.PaperSizes
                ' Custom paper kinds are skipped; every other size is wrapped in a CVPaperSize and
                ' added.
                bol = Not (myPS.Kind = Printing.PaperKind.Custom)
                If bol Then
                    Me.CVPaperSizes.Add(New CVPaperSize(myPS))
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The report page settings to keep: setting it saves them to the user settings.
    ''' </summary>
    Public WriteOnly Property ReportSettings() As CVPageSettings
        Set(ByVal value As CVPageSettings)
            ' There is no getter, and a Nothing value is ignored by SaveSettings.
            Me.SaveSettings(value)
        End Set
    End Property

End Class
