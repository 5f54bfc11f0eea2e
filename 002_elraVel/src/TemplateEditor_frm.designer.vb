<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TemplateEditor_frm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TemplateEditor_frm))
        Me.OfficeFormAdorner1 = New Janus.Windows.Ribbon.OfficeFormAdorner(Me.components)
        Me.Editor = New Pintexx.Components.Desktop.pinEdit.pinEditWinFormControl()
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OfficeFormAdorner1
        '
        Me.OfficeFormAdorner1.Form = Me
        Me.OfficeFormAdorner1.VisualStyle = Janus.Windows.Ribbon.VisualStyle.Office2010
        '
        'Editor
        '
        Me.Editor.AutoFocus = False
        Me.Editor.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Editor.ConfigToolbar = resources.GetString("Editor.ConfigToolbar")
        Me.Editor.CustomToolbarCode = ""
        Me.Editor.Design = Pintexx.Components.Desktop.pinEdit.pinEditWinFormControl.enStyle.ci_2012
        Me.Editor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Editor.DocumentWidth = "794"
        Me.Editor.EditorDirectory = ""
        Me.Editor.HierarchyBar = True
        Me.Editor.HtmlMode = Pintexx.Components.Desktop.pinEdit.pinEditWinFormControl.enHtmlMode.Document
        Me.Editor.Language = "DE"
        Me.Editor.LicenseKey = "YOUR-PINEDIT-LICENSE-KEY"
        Me.Editor.Location = New System.Drawing.Point(0, 0)
        Me.Editor.Menu = True
        Me.Editor.Name = "Editor"
        Me.Editor.PdfAuthor = ""
        Me.Editor.PdfCreator = ""
        Me.Editor.PdfFooter = ""
        Me.Editor.PdfFooterHeight = 0!
        Me.Editor.PdfHeader = ""
        Me.Editor.PdfHeaderHeight = 0!
        Me.Editor.PdfKeyWords = ""
        Me.Editor.PDFLicenseKey = ""
        Me.Editor.PdfMarginBottom = 0!
        Me.Editor.PdfMarginLeft = 0!
        Me.Editor.PdfMarginRight = 0!
        Me.Editor.PdfMarginTop = 0!
        Me.Editor.PdfOutputFileName = ""
        Me.Editor.PdfOutputPath = "\"
        Me.Editor.PdfResolution = Pintexx.Components.Desktop.pinEdit.pinEditWinFormControl.enPDFResolution.p300dpi
        Me.Editor.PdfSubject = ""
        Me.Editor.PdfTitle = ""
        Me.Editor.ReturnMode = Pintexx.Components.Desktop.pinEdit.pinEditWinFormControl.enReturnMode.FullHtml
        Me.Editor.Size = New System.Drawing.Size(826, 451)
        Me.Editor.SpellDelay = CType(1500, Long)
        Me.Editor.TabIndex = 0
        Me.Editor.XHTMLType = Pintexx.Components.Desktop.pinEdit.pinEditWinFormControl.enXHTMLType.Basic
        '
        'TemplateEditor_frm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(826, 451)
        Me.Controls.Add(Me.Editor)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "TemplateEditor_frm"
        Me.Text = "Form2"
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OfficeFormAdorner1 As Janus.Windows.Ribbon.OfficeFormAdorner
    Friend WithEvents Editor As Pintexx.Components.Desktop.pinEdit.pinEditWinFormControl
End Class
