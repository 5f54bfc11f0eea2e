<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SpezVar
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim JanusColorScheme1 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SpezVar))
        Me.GroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.btnCopy = New Janus.Windows.EditControls.UIButton()
        Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
        Me.lblVarDesc = New System.Windows.Forms.Label()
        Me.btnSave = New Janus.Windows.EditControls.UIButton()
        Me.lblFileName = New System.Windows.Forms.Label()
        Me.btnDelete = New Janus.Windows.EditControls.UIButton()
        Me.btnNew = New Janus.Windows.EditControls.UIButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Editor = New Pintexx.Components.Desktop.pinEdit.pinEditWinFormControl()
        CType(Me.GroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.btnCopy)
        Me.GroupBox1.Controls.Add(Me.lblVarDesc)
        Me.GroupBox1.Controls.Add(Me.btnSave)
        Me.GroupBox1.Controls.Add(Me.lblFileName)
        Me.GroupBox1.Controls.Add(Me.btnDelete)
        Me.GroupBox1.Controls.Add(Me.btnNew)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.DateTimePicker2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.DateTimePicker1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.FrameStyle = CType(1, Janus.Windows.EditControls.FrameStyle)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(760, 129)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.Text = "Variable"
        Me.GroupBox1.VisualStyleManager = Me.VisualStyleManager1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(12, 97)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(69, 13)
        Me.Label3.TabIndex = 52
        Me.Label3.Text = "Description:"
        '
        'TextBox1
        '
        Me.TextBox1.Enabled = False
        Me.TextBox1.Location = New System.Drawing.Point(85, 94)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(269, 30)
        Me.TextBox1.TabIndex = 51
        '
        'btnCopy
        '
        Me.btnCopy.BackColor = System.Drawing.Color.Snow
        Me.btnCopy.Image = My.Resources.element_copy
        Me.btnCopy.ImageHorizontalAlignment = CType(2, Janus.Windows.EditControls.ImageHorizontalAlignment)
        Me.btnCopy.Location = New System.Drawing.Point(485, 48)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(100, 24)
        Me.btnCopy.TabIndex = 50
        Me.btnCopy.Text = "&Copy"
        Me.btnCopy.VisualStyleManager = Me.VisualStyleManager1
        '
        'VisualStyleManager1
        '
        JanusColorScheme1.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        JanusColorScheme1.Name = "Scheme2k7"
        JanusColorScheme1.OfficeCustomColor = System.Drawing.Color.Empty
        JanusColorScheme1.VisualStyle = CType(5, Janus.Windows.Common.VisualStyle)
        Me.VisualStyleManager1.ColorSchemes.Add(JanusColorScheme1)
        '
        'lblVarDesc
        '
        Me.lblVarDesc.AutoSize = True
        Me.lblVarDesc.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVarDesc.Location = New System.Drawing.Point(12, 18)
        Me.lblVarDesc.Name = "lblVarDesc"
        Me.lblVarDesc.Size = New System.Drawing.Size(66, 21)
        Me.lblVarDesc.TabIndex = 49
        Me.lblVarDesc.Text = "Variable"
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.Snow
        Me.btnSave.Image = My.Resources.floppy_disk
        Me.btnSave.ImageHorizontalAlignment = CType(2, Janus.Windows.EditControls.ImageHorizontalAlignment)
        Me.btnSave.Location = New System.Drawing.Point(379, 100)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(100, 24)
        Me.btnSave.TabIndex = 48
        Me.btnSave.Text = "&Save"
        Me.btnSave.VisualStyleManager = Me.VisualStyleManager1
        '
        'lblFileName
        '
        Me.lblFileName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFileName.AutoSize = True
        Me.lblFileName.Location = New System.Drawing.Point(502, 106)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(66, 13)
        Me.lblFileName.TabIndex = 45
        Me.lblFileName.Text = "lblFilename"
        Me.lblFileName.Visible = False
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.Color.Snow
        Me.btnDelete.Image = My.Resources.delete
        Me.btnDelete.ImageHorizontalAlignment = CType(2, Janus.Windows.EditControls.ImageHorizontalAlignment)
        Me.btnDelete.Location = New System.Drawing.Point(379, 74)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(100, 24)
        Me.btnDelete.TabIndex = 44
        Me.btnDelete.Text = "&Delete"
        Me.btnDelete.VisualStyleManager = Me.VisualStyleManager1
        '
        'btnNew
        '
        Me.btnNew.BackColor = System.Drawing.Color.Snow
        Me.btnNew.Image = My.Resources.add
        Me.btnNew.ImageHorizontalAlignment = CType(2, Janus.Windows.EditControls.ImageHorizontalAlignment)
        Me.btnNew.Location = New System.Drawing.Point(379, 48)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(100, 24)
        Me.btnNew.TabIndex = 42
        Me.btnNew.Text = "&New"
        Me.btnNew.VisualStyleManager = Me.VisualStyleManager1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "valid to:"
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Checked = False
        Me.DateTimePicker2.Location = New System.Drawing.Point(85, 70)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.ShowCheckBox = True
        Me.DateTimePicker2.Size = New System.Drawing.Size(269, 22)
        Me.DateTimePicker2.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "valid from:"
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Checked = False
        Me.DateTimePicker1.Location = New System.Drawing.Point(85, 46)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.ShowCheckBox = True
        Me.DateTimePicker1.Size = New System.Drawing.Size(269, 22)
        Me.DateTimePicker1.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(760, 129)
        Me.Panel1.TabIndex = 2
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Editor)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 129)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(760, 223)
        Me.Panel2.TabIndex = 3
        '
        'Editor
        '
        Me.Editor.AutoFocus = False
        Me.Editor.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Editor.ConfigToolbar = resources.GetString("Editor.ConfigToolbar")
        Me.Editor.CustomToolbarCode = ""
        Me.Editor.Design = CType(3, Pintexx.Components.Desktop.pinEdit.pinEditWinFormControl.enStyle)
        Me.Editor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Editor.DocumentWidth = "794"
        Me.Editor.EditorDirectory = ""
        Me.Editor.HierarchyBar = True
        Me.Editor.HtmlMode = CType(1, Pintexx.Components.Desktop.pinEdit.pinEditWinFormControl.enHtmlMode)
        Me.Editor.Language = "DE"
        Me.Editor.LicenseKey = "YOUR_PINEDIT_LICENSE_KEY"
        Me.Editor.Location = New System.Drawing.Point(0, 0)
        Me.Editor.Menu = True
        Me.Editor.Name = "Editor"
        Me.Editor.PdfAuthor = ""
        Me.Editor.PdfCreator = ""
        Me.Editor.PdfFooter = ""
        Me.Editor.PdfFooterHeight = 0.0!
        Me.Editor.PdfHeader = ""
        Me.Editor.PdfHeaderHeight = 0.0!
        Me.Editor.PdfKeyWords = ""
        Me.Editor.PDFLicenseKey = ""
        Me.Editor.PdfMarginBottom = 0.0!
        Me.Editor.PdfMarginLeft = 0.0!
        Me.Editor.PdfMarginRight = 0.0!
        Me.Editor.PdfMarginTop = 0.0!
        Me.Editor.PdfOutputFileName = ""
        Me.Editor.PdfOutputPath = "\"
        Me.Editor.PdfResolution = CType(300, Pintexx.Components.Desktop.pinEdit.pinEditWinFormControl.enPDFResolution)
        Me.Editor.PdfSubject = ""
        Me.Editor.PdfTitle = ""
        Me.Editor.ReturnMode = CType(2, Pintexx.Components.Desktop.pinEdit.pinEditWinFormControl.enReturnMode)
        Me.Editor.Size = New System.Drawing.Size(760, 223)
        Me.Editor.SpellDelay = 1500L
        Me.Editor.TabIndex = 0
        Me.Editor.XHTMLType = CType(0, Pintexx.Components.Desktop.pinEdit.pinEditWinFormControl.enXHTMLType)
        '
        'SpezVar
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(760, 352)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "SpezVar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Spezialvariablen"
        CType(Me.GroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnDelete As Janus.Windows.EditControls.UIButton
    Friend WithEvents btnNew As Janus.Windows.EditControls.UIButton
    Friend WithEvents VisualStyleManager1 As Janus.Windows.Common.VisualStyleManager
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents lblVarDesc As System.Windows.Forms.Label
    Friend WithEvents Editor As Pintexx.Components.Desktop.pinEdit.pinEditWinFormControl
    Friend WithEvents btnCopy As Janus.Windows.EditControls.UIButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As Janus.Windows.EditControls.UIButton
End Class
