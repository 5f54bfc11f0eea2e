' Stand-in for the SautinSoft HTML-to-RTF library (SautinSoft.HtmlToRtf), which no registry serves.
' It converts what mail-signature templates hold: text, paragraphs and line breaks, bold/italic/underline,
' font face, size and colour (<font> and inline styles), links (RTF HYPERLINK fields when PreserveHyperlinks
' is set) and table rows; images are left out. HTML is parsed by the served HtmlAgilityPack.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports HtmlAgilityPack

Namespace SautinSoft
    Public Class HtmlToRtf
        Public Enum eFontFace
            Arial = 0
            f_Arial = 0
        End Enum
        Public Enum eOutputFormat
            Rtf
            Text
            Unicode
        End Enum
        Public Enum eImageCompatible
            WordPad
        End Enum

        ' The library maker's own key: stored, checked by nothing.
        Public Property Serial As String
        Public Property PreserveHyperlinks As Boolean
        Public Property FontFace As eFontFace = eFontFace.Arial
        Public Property FontSize As Integer = 10
        Public Property OutputFormat As eOutputFormat = eOutputFormat.Rtf
        ''' <summary>
        ''' Stored but never read, since this stub leaves images out of its output; the library
        ''' itself uses this setting to choose how images are written into the RTF.
        ''' </summary>
        Public Property ImageCompatible As eImageCompatible

        Private Class Style
            Public Bold, Italic, Underline As Boolean
            Public Font As Integer
            Public HalfPoints As Integer
            Public Color As Integer
            Public Function Copy() As Style
                Return DirectCast(MemberwiseClone(), Style)
            End Function
        End Class

        Private fonts As List(Of String)
        Private colors As List(Of String)
        Private body As StringBuilder
        Private plain As Boolean
        Private lineStart As Boolean
        Private lastSpace As Boolean

        ''' <summary>Converts an HTML file; output is a file, or a folder that gets "base name.rtf".</summary>
        Public Function ConvertFile(inputFile As String, outputFile As String) As Integer
            inputFile = LocalPath(inputFile)
            outputFile = LocalPath(outputFile)
            If Directory.Exists(outputFile) Then
                outputFile = Path.Combine(outputFile, Path.GetFileNameWithoutExtension(inputFile) & ".rtf")
            End If
            Dim doc As New HtmlDocument()
            doc.Load(inputFile, If(doc.DetectEncodingHtml(File.ReadAllText(inputFile)), Encoding.UTF8))
            Dim result = ConvertDocument(doc)
            If OutputFormat = eOutputFormat.Unicode Then
                File.WriteAllText(outputFile, result, Encoding.Unicode)
            ElseIf OutputFormat = eOutputFormat.Text Then
                File.WriteAllText(outputFile, result, Encoding.Default)
            Else
                File.WriteAllText(outputFile, result, Encoding.ASCII)
            End If
            ' This stub always returns 0, and a failure such as a missing input file surfaces as
            ' an exception from the file calls; the library instead reports failures through
            ' nonzero result codes.
            Return 0
        End Function

        Private Shared Function LocalPath(p As String) As String
            If Path.DirectorySeparatorChar = "/"c Then p = p.Replace("\"c, "/"c)
            Return p
        End Function

        Private Function ConvertDocument(doc As HtmlDocument) As String
            plain = OutputFormat <> eOutputFormat.Rtf
            fonts = New List(Of String) From {"Arial"}
            colors = New List(Of String)
            body = New StringBuilder()
            lineStart = True
            Dim root As HtmlNode = If(doc.DocumentNode.SelectSingleNode("//body"), doc.DocumentNode)
            Walk(root, New Style With {.HalfPoints = Math.Max(1, FontSize) * 2})
            If plain Then Return body.ToString().TrimEnd() & Environment.NewLine
            Dim rtf As New StringBuilder("{\rtf1\ansi\ansicpg1252\deff0{\fonttbl")
            For i = 0 To fonts.Count - 1
                rtf.Append("{\f" & i & "\fnil " & fonts(i) & ";}")
            Next
            rtf.Append("}{\colortbl ;")
            For Each c In colors
                rtf.Append(c & ";")
            Next
            rtf.Append("}" & vbCrLf & "\pard\f0\fs" & Math.Max(1, FontSize) * 2 & " ")
            rtf.Append(body.ToString())
            rtf.Append("}")
            Return rtf.ToString()
        End Function

        Private Sub Walk(node As HtmlNode, st As Style)
            For Each child In node.ChildNodes
                Select Case child.NodeType
                    Case HtmlNodeType.Text
                        EmitText(HtmlEntity.DeEntitize(child.InnerText), st)
                    Case HtmlNodeType.Element
                        Element(child, st)
                End Select
            Next
        End Sub

        Private Sub Element(el As HtmlNode, parent As Style)
            Dim name = el.Name.ToLowerInvariant()
            Select Case name
                Case "head", "script", "style", "title", "img", "xml", "meta", "link"
                    Return
                Case "br"
                    NewLine(False)
                    Return
            End Select
            Dim st = parent.Copy()
            Select Case name
                Case "b", "strong", "h1", "h2", "h3", "h4", "h5", "h6", "th" : st.Bold = True
                Case "i", "em" : st.Italic = True
                Case "u" : st.Underline = True
                Case "font"
                    If el.Attributes("face") IsNot Nothing Then st.Font = FontIndex(el.GetAttributeValue("face", ""))
                    If el.Attributes("color") IsNot Nothing Then st.Color = ColorIndex(el.GetAttributeValue("color", ""), st.Color)
                    Dim size As Integer
                    If Integer.TryParse(el.GetAttributeValue("size", "").Trim(), size) Then
                        Dim pts() As Integer = {8, 10, 12, 14, 18, 24, 36}
                        st.HalfPoints = pts(Math.Min(7, Math.Max(1, size)) - 1) * 2
                    End If
            End Select
            ApplyStyleAttribute(el.GetAttributeValue("style", ""), st)

            Dim block = name = "p" OrElse name = "div" OrElse name = "tr" OrElse name = "li" OrElse name = "table" OrElse name.Length = 2 AndAlso name(0) = "h"c AndAlso Char.IsDigit(name(1))
            If block AndAlso Not lineStart Then NewLine(True)
            If (name = "td" OrElse name = "th") AndAlso Not lineStart Then Emit(If(plain, vbTab, "\tab "))

            If name = "a" AndAlso el.GetAttributeValue("href", "") <> "" AndAlso PreserveHyperlinks AndAlso Not plain Then
                body.Append("{\field{\*\fldinst{HYPERLINK """ & Escape(HtmlEntity.DeEntitize(el.GetAttributeValue("href", ""))) & """}}{\fldrslt ")
                Walk(el, st)
                body.Append("}}")
            Else
                Walk(el, st)
            End If
            If block AndAlso Not lineStart Then NewLine(True)
        End Sub

        Private Sub ApplyStyleAttribute(css As String, st As Style)
            For Each decl In css.Split(";"c)
                Dim colon = decl.IndexOf(":"c)
                If colon < 0 Then Continue For
                Dim prop = decl.Substring(0, colon).Trim().ToLowerInvariant()
                Dim value = decl.Substring(colon + 1).Trim()
                Select Case prop
                    Case "font-family" : st.Font = FontIndex(value)
                    Case "color" : st.Color = ColorIndex(value, st.Color)
                    Case "font-weight" : st.Bold = value.ToLowerInvariant().StartsWith("bold") OrElse value.StartsWith("7") OrElse value.StartsWith("8") OrElse value.StartsWith("9")
                    Case "font-style" : st.Italic = value.ToLowerInvariant() = "italic"
                    Case "text-decoration" : st.Underline = value.ToLowerInvariant().Contains("underline")
                    Case "font-size"
                        Dim v = value.ToLowerInvariant()
                        Dim factor = If(v.EndsWith("px"), 0.75, 1.0)
                        Dim n As Double
                        If Double.TryParse(v.TrimEnd("p"c, "t"c, "x"c).Trim(), NumberStyles.Float, CultureInfo.InvariantCulture, n) Then
                            st.HalfPoints = CInt(Math.Round(n * factor * 2))
                        End If
                End Select
            Next
        End Sub

        Private Function FontIndex(face As String) As Integer
            face = face.Split(","c)(0).Trim().Trim("'"c, """"c)
            If face = "" Then Return 0
            Dim i = fonts.FindIndex(Function(f) String.Equals(f, face, StringComparison.OrdinalIgnoreCase))
            If i >= 0 Then Return i
            fonts.Add(face)
            Return fonts.Count - 1
        End Function

        Private Function ColorIndex(value As String, current As Integer) As Integer
            Dim c As Drawing.Color
            Try
                value = value.Trim()
                If value.StartsWith("rgb(", StringComparison.OrdinalIgnoreCase) Then
                    Dim p = value.Substring(4).TrimEnd(")"c).Split(","c)
                    c = Drawing.Color.FromArgb(CInt(p(0)), CInt(p(1)), CInt(p(2)))
                Else
                    c = Drawing.ColorTranslator.FromHtml(value)
                End If
            Catch
                Return current
            End Try
            Dim entry = "\red" & c.R & "\green" & c.G & "\blue" & c.B
            Dim i = colors.IndexOf(entry)
            If i < 0 Then
                colors.Add(entry)
                i = colors.Count - 1
            End If
            Return i + 1
        End Function

        Private Sub EmitText(text As String, st As Style)
            Dim sb As New StringBuilder()
            For Each ch In text
                If Char.IsWhiteSpace(ch) AndAlso ch <> ChrW(160) Then
                    If sb.Length > 0 AndAlso sb(sb.Length - 1) = " "c Then Continue For
                    If sb.Length = 0 AndAlso (lineStart OrElse lastSpace) Then Continue For
                    sb.Append(" "c)
                Else
                    sb.Append(ch)
                End If
            Next
            If sb.Length = 0 Then Return
            lastSpace = sb(sb.Length - 1) = " "c
            If plain Then
                Emit(sb.ToString())
                Return
            End If
            Dim fmt As New StringBuilder("{")
            If st.Bold Then fmt.Append("\b")
            If st.Italic Then fmt.Append("\i")
            If st.Underline Then fmt.Append("\ul")
            If st.Font <> 0 Then fmt.Append("\f" & st.Font)
            If st.Color <> 0 Then fmt.Append("\cf" & st.Color)
            fmt.Append("\fs" & st.HalfPoints & " ")
            Emit(fmt.ToString() & Escape(sb.ToString()) & "}")
        End Sub

        Private Sub Emit(s As String)
            body.Append(s)
            lineStart = False
        End Sub

        Private Sub NewLine(paragraph As Boolean)
            If plain Then
                body.Append(Environment.NewLine)
            Else
                body.Append(If(paragraph, "\par" & vbCrLf, "\line" & vbCrLf))
            End If
            lineStart = True
        End Sub

        Private Shared Function Escape(s As String) As String
            Dim sb As New StringBuilder()
            For Each ch In s
                Select Case ch
                    Case "\"c, "{"c, "}"c : sb.Append("\"c).Append(ch)
                    Case ChrW(160) : sb.Append("\~")
                    Case Else
                        If AscW(ch) > 127 Then
                            sb.Append("\u" & CShort(If(AscW(ch) > 32767, AscW(ch) - 65536, AscW(ch))) & "?")
                        Else
                            sb.Append(ch)
                        End If
                End Select
            Next
            Return sb.ToString()
        End Function
    End Class
End Namespace
