' Stand-in for Spire.License.LicenseProvider (part of the Spire.Barcode library): keeps the
' library maker's key; nothing verifies it.
Namespace Spire.License
    Public NotInheritable Class LicenseProvider
        Private Shared _key As String

        Public Shared Sub SetLicenseKey(key As String)
            _key = key
        End Sub
    End Class
End Namespace
