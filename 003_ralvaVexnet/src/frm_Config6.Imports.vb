Imports System.Diagnostics.FileVersionInfo
Imports System.Security.Cryptography
Imports System.Management
Imports Independentsoft
Imports System.Security.Cryptography.X509Certificates
Imports SautinSoft
Imports Independentsoft.Webdav
Imports AbcnetqrLib


Partial Public Class frm_Config6
    Inherits System.Windows.Forms.Form

#Region "Controls"
#End Region

End Class
