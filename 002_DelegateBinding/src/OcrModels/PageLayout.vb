Imports System.Windows.Forms
Imports System.ComponentModel
Namespace OcrModels
    ''' <summary>
    ''' LicenseManager.Validate in the constructor reads this attribute to find its provider, so
    ''' removing it changes how the license check behaves.
    ''' </summary>
    <LicenseProvider(GetType(PdfLicenseProvider))> _
    Friend Class PageLayout
        ''' <summary>
        ''' These fields have no validation and can be changed by any code in the assembly.
        ''' </summary>
        Friend Left As Integer
        Friend Top As Integer
        Friend Width As Integer
        Friend Height As Integer
        Friend Confidence As Integer
        Friend Text As String

        Public Sub New()
            ' Same check as OcrReader: LicenseException unless PdfLicenseProvider grants a
            ' license.
            LicenseManager.Validate(GetType(PageLayout))
        End Sub
    End Class
End Namespace
