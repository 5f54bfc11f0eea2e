' Stand-in for AbcnetqrLib (the Abcnetqr QR code component): makes a real QR code image
' file of Caption through the served QRCoder package.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports QRCoder

Namespace AbcnetqrLib
    Public Class Abcnetqr

        Public Enum bCode
            QRCode
        End Enum

        ''' <summary>The component maker's serial; kept, checked by nothing.</summary>
        Public Property SerialNo As String
        ''' <summary>Width of one module, in Unit.</summary>
        Public Property Xunit As Integer
        Public Property Unit As GraphicsUnit = GraphicsUnit.Millimeter
        Public Property CodeType As bCode
        Public Property StartMode As Integer
        Public Property Caption As String
        ''' <summary>Bytes to encode; 0 = the whole caption.</summary>
        Public Property ByteNumber As Integer

        Private _status As String = String.Empty
        Public ReadOnly Property Status As String
            Get
                Return _status
            End Get
        End Property

        ''' <summary>Writes the QR code of Caption at resX x resY dpi to fileName (format by extension).</summary>
        Public Sub sBarcode(resX As Integer, resY As Integer, fileName As String)
            Try
                Dim text As String = Caption
                If String.IsNullOrEmpty(text) Then
                    _status = "Error: no caption"
                    Exit Sub
                End If
                If ByteNumber > 0 AndAlso ByteNumber < text.Length Then text = text.Substring(0, ByteNumber)

                Dim matrix As List(Of BitArray)
                Using gen As New QRCodeGenerator()
                    Using data As QRCodeData = gen.CreateQrCode(text, QRCodeGenerator.ECCLevel.M)
                        matrix = data.ModuleMatrix
                    End Using
                End Using

                Dim modX As Integer = Math.Max(1, CInt(Math.Round(UnitToPixels(Xunit, resX))))
                Dim modY As Integer = Math.Max(1, CInt(Math.Round(UnitToPixels(Xunit, resY))))
                Dim count As Integer = matrix.Count
                Using bmp As New Bitmap(count * modX, count * modY)
                    bmp.SetResolution(resX, resY)
                    Using g As Graphics = Graphics.FromImage(bmp)
                        g.Clear(Color.White)
                        For y As Integer = 0 To count - 1
                            For x As Integer = 0 To count - 1
                                If matrix(y)(x) Then g.FillRectangle(Brushes.Black, x * modX, y * modY, modX, modY)
                            Next
                        Next
                    End Using
                    bmp.Save(fileName, FormatOf(fileName))
                End Using
                _status = "OK"
            Catch ex As Exception
                _status = "Error: " & ex.Message
            End Try
        End Sub

        Private Function UnitToPixels(value As Double, dpi As Integer) As Double
            Select Case Unit
                Case GraphicsUnit.Inch : Return value * dpi
                Case GraphicsUnit.Millimeter : Return value * dpi / 25.4
                Case GraphicsUnit.Point : Return value * dpi / 72
                Case GraphicsUnit.Document : Return value * dpi / 300
                Case Else : Return value
            End Select
        End Function

        Private Shared Function FormatOf(fileName As String) As ImageFormat
            Select Case IO.Path.GetExtension(fileName).ToLowerInvariant()
                Case ".jpg", ".jpeg" : Return ImageFormat.Jpeg
                Case ".gif" : Return ImageFormat.Gif
                Case ".bmp" : Return ImageFormat.Bmp
                Case ".tif", ".tiff" : Return ImageFormat.Tiff
                Case Else : Return ImageFormat.Png
            End Select
        End Function

    End Class
End Namespace
