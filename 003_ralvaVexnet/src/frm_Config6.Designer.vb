Imports Independentsoft.Webdav.Exchange
Imports Spire.Barcode
Imports System.ComponentModel
Imports System.ServiceModel.Channels
Imports System.Runtime.Serialization.Json



Imports System.Drawing.Drawing2D

Imports RalvaVex.net.Util
Imports RalvaVex.net.BaseUtils
Imports System.Drawing.Text

Partial Class frm_Config6
    Inherits System.Windows.Forms.Form

    'Windows Form Designer 所需的
    Private components As System.ComponentModel.IContainer

    Private MenuButtonClicked As Boolean = False
    Private SomeChanged As Boolean = False
    Private StartupComplete As Boolean = False

    Dim MsgForFontButton As String = String.Empty
    Dim CurrentviewView As cview = cview.DefaultView

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
