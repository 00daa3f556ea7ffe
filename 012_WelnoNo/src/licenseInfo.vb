''' <summary>
''' Plain mutable holder for license fields; validity dates stay unparsed strings and nothing is
''' validated.
''' </summary>
Friend Class LicenseInfo
    Public Property product As String
    Public Property licenseeName As String
    Public Property licenseeEmail As String
    Public Property licenseeCompany As String
    Public Property validFrom As String
    Public Property validTo As String
End Class
