' Stand-in for Pintexx.Components.Desktop.pinEdit (the commercial pinEdit HTML editor control, not
' served by any registry): a UserControl holding the document's HTML as text.
' - Text gives back the HTML that was set or typed. As the editor holds a whole document, a
'   fragment (text without <html> or <body>) comes back inside an empty document:
'   "<html><head></head><body>" & fragment & "</body></html>". EditInsertHtml inserts HTML at
'   the caret.
' - Ready is raised once, after the control has loaded.
' - The toolbar has the custom entries the program handles; clicking one raises CustomAction with
'   its key ("edit", "html", "preview", "otherfont", "insertlocalpicture"). "edit", "html" and
'   "preview" first switch Mode to 0 (design), 1 (HTML source) and 2 (preview, read-only); the
'   text shown is the HTML in each. Captions follow Language ("DE" German, otherwise English).
' - Key presses in the text are raised as the control's KeyDown; a handled Ctrl+V pastes nothing.
' - Display, toolbar, PDF, spell-check and licence-key settings are kept and change nothing; the
'   editor files under EditorDirectory and the toolbar XML are not read (the maker's editor files
'   can't be had).
Namespace Pintexx.Components.Desktop.pinEdit

    Public Class pinEditWinFormControl
        Inherits UserControl

        Public Enum enStyle
            default_d = 0
            Silver = 1
            Ozean = 2
            OpenOffice = 3
            ci_2012 = 4
        End Enum

        Public Enum enHtmlMode
            Full = 0
            Document = 1
        End Enum

        Public Enum enPDFResolution
            _300 = 300
            p300dpi = 300
        End Enum

        Public Enum enReturnMode
            HTMLBody = 0
            HTML = 1
            RawContent = 2
            FullHtml = 3
            Body = 4
        End Enum

        Public Enum enXHTMLType
            Transitional = 0
            Basic = 1
        End Enum

        Public Enum enToolbarConfiguration
            XMLFileWithDotNetSSI_Bottom_To_Ruler_User = 0
            FullFunctional = 1
            custom = 2
        End Enum

        Public Enum enTextMode
            HTMLEdit = 0
            XHTML = 1
            simple = 2
        End Enum

        Public Enum enUserMode
            Manager = 0
            FullFeatured = 1
            standard = 2
        End Enum

        Public Delegate Sub ReadyEventHandler(ByVal sender As Object)
        Public Delegate Sub CustomActionEventHandler(ByVal sender As Object, ByVal Key As String)

        Public Event Ready As ReadyEventHandler
        Public Event CustomAction As CustomActionEventHandler

        ' Keys of the toolbar entries and their German and English captions.
        Private Shared ReadOnly ToolbarEntries As String(,) = {
            {"edit", "Bearbeiten", "Edit"},
            {"html", "HTML", "HTML"},
            {"preview", "Vorschau", "Preview"},
            {"otherfont", "Schriftgröße...", "Font size..."},
            {"insertlocalpicture", "Bild einfügen...", "Insert picture..."}}

        Private ReadOnly mToolbar As New ToolStrip()
        Private ReadOnly mBox As New TextBox()
        Private mLanguage As String = "EN"
        Private mReadyRaised As Boolean

        Public Sub New()
            mBox.Multiline = True
            mBox.AcceptsReturn = True
            mBox.AcceptsTab = True
            mBox.ScrollBars = ScrollBars.Both
            mBox.WordWrap = False
            mBox.Dock = DockStyle.Fill
            mBox.Font = New Font(FontFamily.GenericMonospace, 9.0!)
            mToolbar.Dock = DockStyle.Top
            mToolbar.GripStyle = ToolStripGripStyle.Hidden
            For i As Integer = 0 To ToolbarEntries.GetLength(0) - 1
                Dim b As New ToolStripButton()
                b.Tag = ToolbarEntries(i, 0)
                AddHandler b.Click, AddressOf ToolbarButton_Click
                mToolbar.Items.Add(b)
            Next
            Controls.Add(mBox)
            Controls.Add(mToolbar)
            AddHandler mBox.KeyDown, AddressOf Box_KeyDown
            AddHandler mBox.KeyPress, Sub(s, e) OnKeyPress(e)
            AddHandler mBox.KeyUp, Sub(s, e) OnKeyUp(e)
            ShowCaptions()
            Mode = 0
        End Sub

        ' ---- settings that are kept only -----------------------------------------------------

        Public Property BaseReferenceImage As String = ""
        Public Property ConfigToolbar As String = ""
        Public Property CustomToolbarCode As String = ""
        Public Property DocumentWidth As String = ""
        Public Property EditorDirectory As String = ""
        Public Property LicenseKey As String = ""
        Public Property PDFLicenseKey As String = ""
        Public Property PdfAuthor As String = ""
        Public Property PdfCreator As String = ""
        Public Property PdfFooter As String = ""
        Public Property PdfHeader As String = ""
        Public Property PdfKeyWords As String = ""
        Public Property PdfOutputFileName As String = ""
        Public Property PdfOutputPath As String = ""
        Public Property PdfSubject As String = ""
        Public Property PdfTitle As String = ""
        Public Property ToolbarXMLPath As String = ""
        Public Property AttributeArea As Boolean
        Public Property AutoFocus As Boolean
        Public Property DebugMode As Boolean
        Public Property DocumentView As Boolean = True
        Public Property HierarchyBar As Boolean
        Public Property Menu As Boolean
        Public Property Ruler As Boolean
        Public Property SideBar As Boolean
        Public Property UseFontTagFormatting As Boolean
        Public Property UseOnlyStyleFormatting As Boolean
        Public Property PdfFooterHeight As Single
        Public Property PdfHeaderHeight As Single
        Public Property PdfMarginBottom As Single
        Public Property PdfMarginLeft As Single
        Public Property PdfMarginRight As Single
        Public Property PdfMarginTop As Single
        Public Property SpellDelay As Long
        Private mMode As Integer

        ''' <summary>View: 0 design, 1 HTML source, 2 preview (read-only).</summary>
        Public Property Mode As Integer
            Get
                Return mMode
            End Get
            Set(ByVal value As Integer)
                mMode = value
                mBox.ReadOnly = (value = 2)
                For Each item As ToolStripItem In mToolbar.Items
                    Dim b As ToolStripButton = TryCast(item, ToolStripButton)
                    If b Is Nothing Then Continue For
                    Select Case CStr(b.Tag)
                        Case "edit" : b.Checked = (value = 0)
                        Case "html" : b.Checked = (value = 1)
                        Case "preview" : b.Checked = (value = 2)
                    End Select
                Next
            End Set
        End Property
        Public Property Design As enStyle
        Public Property HtmlMode As enHtmlMode
        Public Property ModeToolbar As enToolbarConfiguration
        Public Property PdfResolution As enPDFResolution = enPDFResolution._300
        Public Property ReturnMode As enReturnMode
        Public Property TextMode As enTextMode
        Public Property UserMode As enUserMode
        Public Property XHTMLType As enXHTMLType

        ''' <summary>"DE" gives German toolbar captions, anything else English.</summary>
        Public Property Language As String
            Get
                Return mLanguage
            End Get
            Set(ByVal value As String)
                mLanguage = If(value, "")
                ShowCaptions()
            End Set
        End Property

        ' ---- the document --------------------------------------------------------------------

        ''' <summary>The HTML of the document, as set or as typed (a fragment inside an empty document).</summary>
        <Browsable(True), EditorBrowsable(EditorBrowsableState.Always)>
        Public Overrides Property Text As String
            Get
                If mBox Is Nothing Then Return ""
                Dim html As String = mBox.Text
                If html.IndexOf("<body", StringComparison.OrdinalIgnoreCase) < 0 AndAlso html.IndexOf("<html", StringComparison.OrdinalIgnoreCase) < 0 Then
                    Return "<html><head></head><body>" & html & "</body></html>"
                End If
                Return html
            End Get
            Set(ByVal value As String)
                If mBox Is Nothing Then Exit Property
                mBox.Text = If(value, "")
                MyBase.OnTextChanged(EventArgs.Empty)
            End Set
        End Property

        ''' <summary>Inserts HTML at the caret, replacing the selection.</summary>
        Public Sub EditInsertHtml(ByVal html As String)
            mBox.SelectedText = If(html, "")
        End Sub

        ' ---- inner workings --------------------------------------------------------------------

        Private Sub ShowCaptions()
            Dim col As Integer = If(String.Equals(mLanguage, "DE", StringComparison.OrdinalIgnoreCase), 1, 2)
            For i As Integer = 0 To mToolbar.Items.Count - 1
                mToolbar.Items(i).Text = ToolbarEntries(i, col)
            Next
        End Sub

        Private Sub ToolbarButton_Click(ByVal sender As Object, ByVal e As EventArgs)
            Dim key As String = CStr(DirectCast(sender, ToolStripItem).Tag)
            Select Case key
                Case "edit" : Mode = 0
                Case "html" : Mode = 1
                Case "preview" : Mode = 2
            End Select
            RaiseEvent CustomAction(Me, key)
        End Sub

        ''' <summary>Hands a key press in the text on as the control's KeyDown.</summary>
        Private Sub Box_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            OnKeyDown(e)
            If e.Handled Then
                e.SuppressKeyPress = True
            ElseIf e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.V Then
                ' The text box's own paste is off, so that a handler can stop it; paste here.
                mBox.Paste()
                e.Handled = True
                e.SuppressKeyPress = True
            End If
        End Sub

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            MyBase.OnLoad(e)
            If Not mReadyRaised Then
                mReadyRaised = True
                BeginInvoke(New MethodInvoker(Sub()
                                                  If Not IsDisposed Then RaiseEvent Ready(Me)
                                              End Sub))
            End If
        End Sub

    End Class

End Namespace
