Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>
''' Stands in for the HTML renderer that turns a signature into a picture (no browser engine is
''' rebuilt here): it draws the page's text, line by line as the HTML breaks it, in black on white.
''' </summary>
Public Class HtmlToBitmapConverter

    Public Function Render(ByVal uri As Uri, ByVal size As Size) As Bitmap
        Dim html As String
        If uri.IsFile Then
            html = File.ReadAllText(uri.LocalPath, System.Text.Encoding.Default)
        Else
            Using wc As New WebClient()
                html = wc.DownloadString(uri)
            End Using
        End If

        Dim text As String = Regex.Replace(html, "<(script|style|head)[^>]*>.*?</\1>", "", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
        text = Regex.Replace(text, "[\r\n]+", " ")
        text = Regex.Replace(text, "<br[^>]*>|</p>|</div>|</tr>|</h\d>", vbLf, RegexOptions.IgnoreCase)
        text = Regex.Replace(text, "</td>", " ", RegexOptions.IgnoreCase)
        text = Regex.Replace(text, "<[^>]+>", "")
        text = WebUtility.HtmlDecode(text)
        text = Regex.Replace(text, "[ \t]+", " ")
        Dim lines As New List(Of String)
        For Each l As String In text.Split(New Char() {vbLf(0)})
            If l.Trim <> "" Then lines.Add(l.Trim)
        Next

        Dim bmp As New Bitmap(Math.Max(1, size.Width), Math.Max(1, size.Height))
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            Using f As New Font("Arial", 10)
                Dim y As Single = 4
                For Each l As String In lines
                    g.DrawString(l, f, Brushes.Black, 4, y)
                    y += f.GetHeight(g)
                    If y > bmp.Height Then Exit For
                Next
            End Using
        End Using
        Return bmp
    End Function

End Class
