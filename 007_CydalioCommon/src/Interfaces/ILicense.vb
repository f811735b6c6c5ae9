''' <summary>
''' A panel that reports the licence edition it runs under.
''' </summary>
Public Interface ILicense
    ReadOnly Property License() As Constants.LicenseEnum
End Interface
