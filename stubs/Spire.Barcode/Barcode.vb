' Stand-in for Spire.Barcode (BarcodeSettings, BarCodeGenerator): draws a real QR code of
' Data through the served QRCoder package.
Imports System.Drawing
Imports QRCoder

Namespace Spire.Barcode
    Public Enum BarCodeType
        QRCode
    End Enum

    Public Class BarcodeSettings
        Public Property AutoResize As Boolean
        Public Property HasBorder As Boolean
        Public Property ShowText As Boolean = True
        ''' <summary>Image size in Unit (used when AutoResize is off).</summary>
        Public Property ImageWidth As Single
        Public Property ImageHeight As Single
        ''' <summary>Module width in Unit.</summary>
        Public Property X As Single = 1
        Public Property DpiX As Single = 96
        Public Property DpiY As Single = 96
        Public Property Data As String
        Public Property Unit As GraphicsUnit = GraphicsUnit.Pixel
        ''' <summary>
        ''' Never read in this stub, so every image is a QR code; Spire.Barcode draws the symbology
        ''' this setting names.
        ''' </summary>
        Public Property Type As BarCodeType
        Public Property BackColor As Color = Color.White
        Public Property ForeColor As Color = Color.Black
    End Class

    Public Class BarCodeGenerator
        Private ReadOnly _settings As BarcodeSettings

        Public Sub New(settings As BarcodeSettings)
            _settings = settings
        End Sub

        Public Function GenerateImage() As Image
            Dim s As BarcodeSettings = _settings
            Dim matrix As List(Of BitArray)
            Using gen As New QRCodeGenerator()
                Using data As QRCodeData = gen.CreateQrCode(If(s.Data, String.Empty), QRCodeGenerator.ECCLevel.M)
                    matrix = data.ModuleMatrix
                End Using
            End Using
            Dim count As Integer = matrix.Count
            Dim modPx As Integer = Math.Max(1, CInt(Math.Round(ToPixels(s.X, s.DpiX))))
            Dim font As New Font(FontFamily.GenericSansSerif, 8)
            Dim textHeight As Integer = If(s.ShowText, font.Height + 2, 0)
            Dim width, height As Integer
            If s.AutoResize OrElse s.ImageWidth <= 0 OrElse s.ImageHeight <= 0 Then
                width = count * modPx
                height = count * modPx + textHeight
            Else
                width = Math.Max(1, CInt(Math.Round(ToPixels(s.ImageWidth, s.DpiX))))
                height = Math.Max(1, CInt(Math.Round(ToPixels(s.ImageHeight, s.DpiY))))
                ' The symbol is shrunk to fit the fixed image, never cut.
                modPx = Math.Max(1, Math.Min(modPx, Math.Min(width, height - textHeight) \ count))
            End If

            Dim bmp As New Bitmap(width, height)
            bmp.SetResolution(s.DpiX, s.DpiY)
            Using g As Graphics = Graphics.FromImage(bmp), fore As New SolidBrush(s.ForeColor)
                g.Clear(s.BackColor)
                Dim left As Integer = (width - count * modPx) \ 2
                Dim top As Integer = (height - textHeight - count * modPx) \ 2
                For y As Integer = 0 To count - 1
                    For x As Integer = 0 To count - 1
                        If matrix(y)(x) Then g.FillRectangle(fore, left + x * modPx, top + y * modPx, modPx, modPx)
                    Next
                Next
                If s.ShowText Then
                    Dim fmt As New StringFormat With {.Alignment = StringAlignment.Center}
                    g.DrawString(s.Data, font, fore, New RectangleF(0, height - textHeight, width, textHeight), fmt)
                End If
                If s.HasBorder Then
                    Using pen As New Pen(s.ForeColor)
                        g.DrawRectangle(pen, 0, 0, width - 1, height - 1)
                    End Using
                End If
            End Using
            font.Dispose()
            Return bmp
        End Function

        Private Function ToPixels(value As Single, dpi As Single) As Double
            Select Case _settings.Unit
                Case GraphicsUnit.Inch : Return value * dpi
                Case GraphicsUnit.Millimeter : Return value * dpi / 25.4
                Case GraphicsUnit.Point : Return value * dpi / 72
                Case GraphicsUnit.Document : Return value * dpi / 300
                Case Else : Return value
            End Select
        End Function
    End Class
End Namespace
