<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Import
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim JanusColorScheme1 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme()
        Me.OfficeFormAdorner1 = New Janus.Windows.Ribbon.OfficeFormAdorner(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.UiButton1 = New Janus.Windows.EditControls.UIButton()
        Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
        Me.UiButton2 = New Janus.Windows.EditControls.UIButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox()
        Me.UiCheckBox1 = New Janus.Windows.EditControls.UICheckBox()
        Me.UiButton3 = New Janus.Windows.EditControls.UIButton()
        Me.UiGroupBox2 = New Janus.Windows.EditControls.UIGroupBox()
        Me.UiButton4 = New Janus.Windows.EditControls.UIButton()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.bnRefresh = New Janus.Windows.EditControls.UIButton()
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'OfficeFormAdorner1
        '
        Me.OfficeFormAdorner1.Form = Me
        Me.OfficeFormAdorner1.VisualStyle = Janus.Windows.Ribbon.VisualStyle.VistaGlass
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(46, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Label1"
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.Location = New System.Drawing.Point(46, 61)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(292, 13)
        Me.lbl1.TabIndex = 1
        Me.lbl1.Text = "Select Directory to copy CylaVik (Netlogon or GPO-Path)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(46, 128)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(124, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "--- nothing selected ---"
        '
        'UiButton1
        '
        Me.UiButton1.Location = New System.Drawing.Point(49, 88)
        Me.UiButton1.Name = "UiButton1"
        Me.UiButton1.Size = New System.Drawing.Size(145, 26)
        Me.UiButton1.TabIndex = 3
        Me.UiButton1.Text = "Select directory..."
        Me.UiButton1.VisualStyleManager = Me.VisualStyleManager1
        '
        'VisualStyleManager1
        '
        JanusColorScheme1.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        JanusColorScheme1.Name = "Scheme2k7"
        JanusColorScheme1.OfficeCustomColor = System.Drawing.Color.Empty
        JanusColorScheme1.VisualStyle = Janus.Windows.Common.VisualStyle.Office2007
        Me.VisualStyleManager1.ColorSchemes.Add(JanusColorScheme1)
        '
        'UiButton2
        '
        Me.UiButton2.Location = New System.Drawing.Point(49, 158)
        Me.UiButton2.Name = "UiButton2"
        Me.UiButton2.Size = New System.Drawing.Size(145, 26)
        Me.UiButton2.TabIndex = 4
        Me.UiButton2.Text = "Import CYLAVIK"
        Me.UiButton2.VisualStyleManager = Me.VisualStyleManager1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(67, 315)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(214, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Create a Backup before Update CYLAVIK!"
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.Controls.Add(Me.UiCheckBox1)
        Me.UiGroupBox1.Controls.Add(Me.UiButton3)
        Me.UiGroupBox1.FrameStyle = Janus.Windows.EditControls.FrameStyle.Etched
        Me.UiGroupBox1.Location = New System.Drawing.Point(49, 207)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(595, 91)
        Me.UiGroupBox1.TabIndex = 7
        Me.UiGroupBox1.Text = "Options"
        Me.UiGroupBox1.VisualStyleManager = Me.VisualStyleManager1
        '
        'UiCheckBox1
        '
        Me.UiCheckBox1.Checked = True
        Me.UiCheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.UiCheckBox1.Location = New System.Drawing.Point(21, 21)
        Me.UiCheckBox1.Name = "UiCheckBox1"
        Me.UiCheckBox1.Size = New System.Drawing.Size(282, 18)
        Me.UiCheckBox1.TabIndex = 1
        Me.UiCheckBox1.Text = "Clear directory before copy."
        Me.UiCheckBox1.VisualStyleManager = Me.VisualStyleManager1
        '
        'UiButton3
        '
        Me.UiButton3.Location = New System.Drawing.Point(460, 21)
        Me.UiButton3.Name = "UiButton3"
        Me.UiButton3.Size = New System.Drawing.Size(54, 26)
        Me.UiButton3.TabIndex = 0
        Me.UiButton3.Text = "Default"
        Me.UiButton3.VisualStyleManager = Me.VisualStyleManager1
        '
        'UiGroupBox2
        '
        Me.UiGroupBox2.Controls.Add(Me.bnRefresh)
        Me.UiGroupBox2.Controls.Add(Me.UiButton4)
        Me.UiGroupBox2.Controls.Add(Me.ListBox1)
        Me.UiGroupBox2.FrameStyle = Janus.Windows.EditControls.FrameStyle.Etched
        Me.UiGroupBox2.Location = New System.Drawing.Point(232, 88)
        Me.UiGroupBox2.Name = "UiGroupBox2"
        Me.UiGroupBox2.Size = New System.Drawing.Size(412, 96)
        Me.UiGroupBox2.TabIndex = 9
        Me.UiGroupBox2.Text = "Last selected Folders"
        Me.UiGroupBox2.VisualStyleManager = Me.VisualStyleManager1
        '
        'UiButton4
        '
        Me.UiButton4.Location = New System.Drawing.Point(326, 19)
        Me.UiButton4.Name = "UiButton4"
        Me.UiButton4.Size = New System.Drawing.Size(23, 23)
        Me.UiButton4.TabIndex = 2
        Me.UiButton4.Text = "..."
        Me.UiButton4.VisualStyleManager = Me.VisualStyleManager1
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(13, 18)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(307, 69)
        Me.ListBox1.TabIndex = 0
        '
        'bnRefresh
        '
        Me.bnRefresh.Image = My.Resources.Resources.refresh
        Me.bnRefresh.Location = New System.Drawing.Point(355, 19)
        Me.bnRefresh.Name = "bnRefresh"
        Me.bnRefresh.Size = New System.Drawing.Size(23, 23)
        Me.bnRefresh.TabIndex = 3
        Me.bnRefresh.VisualStyleManager = Me.VisualStyleManager1
        '
        'Import
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(656, 386)
        Me.Controls.Add(Me.UiGroupBox2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.UiGroupBox1)
        Me.Controls.Add(Me.UiButton2)
        Me.Controls.Add(Me.UiButton1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lbl1)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximumSize = New System.Drawing.Size(664, 420)
        Me.MinimumSize = New System.Drawing.Size(664, 420)
        Me.Name = "Import"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "CylaVik Import"
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        CType(Me.UiGroupBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OfficeFormAdorner1 As Janus.Windows.Ribbon.OfficeFormAdorner
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents UiButton2 As Janus.Windows.EditControls.UIButton
    Friend WithEvents VisualStyleManager1 As Janus.Windows.Common.VisualStyleManager
    Friend WithEvents UiButton1 As Janus.Windows.EditControls.UIButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents UiCheckBox1 As Janus.Windows.EditControls.UICheckBox
    Friend WithEvents UiButton3 As Janus.Windows.EditControls.UIButton
    Friend WithEvents UiGroupBox2 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents UiButton4 As Janus.Windows.EditControls.UIButton
    Friend WithEvents bnRefresh As Janus.Windows.EditControls.UIButton
End Class
