' Stand-in for the licence-server client (ImageMentorLicensing.LicensingClient): the licence server
' can't be had here, so this client always refuses. It grants no licence and holds no key:
' IsEvalLicense answers True, and nothing it answers passes a licence check.
Public Class LicensingClient
    ''' <summary>Always True: the stand-in never reports a full licence.</summary>
    Public ReadOnly Property IsEvalLicense As Boolean
        Get
            Return True
        End Get
    End Property
End Class
