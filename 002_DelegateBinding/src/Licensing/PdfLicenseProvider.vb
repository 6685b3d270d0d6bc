Imports System.ComponentModel

''' <summary>
''' The provider that OcrReader and PageLayout validate against. It grants no licence, so
''' LicenseManager.Validate throws a LicenseException for them.
''' </summary>
Friend Class PdfLicenseProvider
    Inherits LicenseProvider

    Public Overrides Function GetLicense(ByVal context As LicenseContext, ByVal type As Type, ByVal instance As Object, ByVal allowExceptions As Boolean) As License
        Return Nothing
    End Function
End Class
