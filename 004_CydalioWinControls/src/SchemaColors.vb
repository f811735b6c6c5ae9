''' <summary>
''' Colours of the colour schemas that SkinColorConstants of Cydalio.Common does not hold: the
''' panels' back colours in the older schemas, the resize bar colour of each style and the start
''' page's back colours.
''' </summary>
Friend Module SchemaColors
    ''' <summary>
    ''' Each field is ReadOnly and set once, when the module is first used; the schema colours run
    ''' from here to OrangeSchemaColor.
    ''' </summary>
    Public ReadOnly BlueSchemaColor As Color = Color.FromArgb(191, 219, 255)
    Public ReadOnly BlackSchemaColor As Color = Color.FromArgb(83, 83, 83)
    Public ReadOnly SilverSchemaColor As Color = Color.FromArgb(208, 212, 221)
    Public ReadOnly OliveSchemaColor As Color = Color.FromArgb(217, 217, 167)
    Public ReadOnly GreenSchemaColor As Color = Color.FromArgb(204, 232, 207)
    Public ReadOnly OrangeSchemaColor As Color = Color.FromArgb(255, 219, 170)
    Public ReadOnly BackColor_Blue2003 As Color = Color.FromArgb(196, 218, 250)
    Public ReadOnly BackColor_OutOfOffice2003 As Color = Color.FromArgb(239, 239, 239)
    Public ReadOnly BackColor_Xpe As Color = Color.FromArgb(236, 233, 216)
    ''' <summary>
    ''' SystemColors values are system colours, so this field and the other SystemColors fields
    ''' follow the user's Windows colour settings instead of holding fixed RGB values.
    ''' </summary>
    Public ReadOnly NET2003ResizeBarColor As Color = SystemColors.Control
    Public ReadOnly VS2005ResizeBarColor As Color = SystemColors.ControlLight
    Public ReadOnly VS2008ResizeBarColor As Color = Color.FromArgb(233, 236, 250)
    Public ReadOnly Office2003ResizeBarColor As Color = Color.FromArgb(158, 190, 245)
    ''' <summary>
    ''' Holds the same RGB values as BlueSchemaColor, so the two compare equal as colours.
    ''' </summary>
    Public ReadOnly Office2007ResizeBarColor As Color = Color.FromArgb(191, 219, 255)
    Public ReadOnly Office2010ResizeBarColor As Color = Color.FromArgb(207, 221, 238)
    Public ReadOnly AutomaticBackColor As Color = SystemColors.Control
    Public ReadOnly CorporateIdentityBackColor As Color = Color.FromArgb(221, 231, 238)
    Public ReadOnly CustomerBackColor As Color = Color.FromArgb(239, 239, 239)
    Public ReadOnly ParentContainerBackColor As Color = SystemColors.Window
    Public ReadOnly OfficeStyleBackColor As Color = Color.FromArgb(188, 205, 227)
    Public ReadOnly Vs2005BackColor As Color = Color.FromArgb(246, 245, 244)
    ''' <summary>
    ''' Each field ending in 1 is a lighter companion of the field with the same name. For example,
    ''' 227,239,255 here against OfficeStyleBackColor's 188,205,227.
    ''' </summary>
    Public ReadOnly OfficeStyleBackColor1 As Color = Color.FromArgb(227, 239, 255)
    Public ReadOnly Vs2005BackColor1 As Color = Color.FromArgb(252, 252, 249)
    Public ReadOnly CorporateIdentityBackColor1 As Color = Color.FromArgb(241, 245, 248)
End Module
