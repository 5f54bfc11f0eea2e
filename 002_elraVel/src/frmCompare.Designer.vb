Imports Janus.Windows.EditControls
Imports Janus.Windows.Common

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompare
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
        Me.components = New System.ComponentModel.Container
        Dim JanusColorScheme1 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme
        Dim GridEXLayout1 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCompare))
        Dim GridEXLayout2 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout
        Me.OfficeFormAdorner1 = New Janus.Windows.Ribbon.OfficeFormAdorner(Me.components)
        Me.pnlTop = New System.Windows.Forms.Panel
        Me.lblgnVal = New System.Windows.Forms.Label
        Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
        Me.GridEXLeft = New Janus.Windows.GridEX.GridEX
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.GridEXRight = New Janus.Windows.GridEX.GridEX
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.lblPath = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.UiRadioButton1 = New Janus.Windows.EditControls.UIRadioButton
        Me.UiRadioButton2 = New Janus.Windows.EditControls.UIRadioButton
        Me.UiGroupBox1 = New Janus.Windows.EditControls.UIGroupBox
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTop.SuspendLayout()
        CType(Me.GridEXLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.GridEXRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UiGroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OfficeFormAdorner1
        '
        Me.OfficeFormAdorner1.Form = Me
        Me.OfficeFormAdorner1.OfficeColorScheme = CType(1, Janus.Windows.Ribbon.OfficeColorScheme)
        Me.OfficeFormAdorner1.VisualStyle = CType(1, Janus.Windows.Ribbon.VisualStyle)
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.UiGroupBox1)
        Me.pnlTop.Controls.Add(Me.lblPath)
        Me.pnlTop.Controls.Add(Me.ListBox1)
        Me.pnlTop.Controls.Add(Me.lblgnVal)
        Me.pnlTop.Controls.Add(Me.PictureBox1)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(949, 134)
        Me.pnlTop.TabIndex = 1
        '
        'lblgnVal
        '
        Me.lblgnVal.AutoSize = True
        Me.lblgnVal.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblgnVal.Location = New System.Drawing.Point(137, 12)
        Me.lblgnVal.Name = "lblgnVal"
        Me.lblgnVal.Size = New System.Drawing.Size(117, 17)
        Me.lblgnVal.TabIndex = 13
        Me.lblgnVal.Text = "System-Comparer"
        '
        'VisualStyleManager1
        '
        JanusColorScheme1.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        JanusColorScheme1.Name = "Scheme0"
        JanusColorScheme1.OfficeCustomColor = System.Drawing.Color.Empty
        JanusColorScheme1.VisualStyle = CType(5, Janus.Windows.Common.VisualStyle)
        Me.VisualStyleManager1.ColorSchemes.Add(JanusColorScheme1)
        '
        'GridEXLeft
        '
        Me.GridEXLeft.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        GridEXLayout1.LayoutString = resources.GetString("GridEXLeft_DesignTimeLayout.LayoutString")
        Me.GridEXLeft.DesignTimeLayout = GridEXLayout1
        Me.GridEXLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridEXLeft.GroupByBoxVisible = False
        Me.GridEXLeft.HideSelection = CType(1, Janus.Windows.GridEX.HideSelection)
        Me.GridEXLeft.Location = New System.Drawing.Point(0, 0)
        Me.GridEXLeft.Name = "GridEXLeft"
        Me.GridEXLeft.Size = New System.Drawing.Size(432, 508)
        Me.GridEXLeft.TabIndex = 21
        Me.GridEXLeft.VisualStyle = CType(6, Janus.Windows.GridEX.VisualStyle)
        Me.GridEXLeft.VisualStyleManager = Me.VisualStyleManager1
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 134)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GridEXLeft)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GridEXRight)
        Me.SplitContainer1.Size = New System.Drawing.Size(949, 508)
        Me.SplitContainer1.SplitterDistance = 432
        Me.SplitContainer1.TabIndex = 3
        '
        'GridEXRight
        '
        Me.GridEXRight.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        GridEXLayout2.LayoutString = resources.GetString("GridEXRight_DesignTimeLayout.LayoutString")
        Me.GridEXRight.DesignTimeLayout = GridEXLayout2
        Me.GridEXRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridEXRight.GroupByBoxVisible = False
        Me.GridEXRight.HideSelection = CType(1, Janus.Windows.GridEX.HideSelection)
        Me.GridEXRight.Location = New System.Drawing.Point(0, 0)
        Me.GridEXRight.Name = "GridEXRight"
        Me.GridEXRight.Size = New System.Drawing.Size(513, 508)
        Me.GridEXRight.TabIndex = 22
        Me.GridEXRight.VisualStyle = CType(6, Janus.Windows.GridEX.VisualStyle)
        Me.GridEXRight.VisualStyleManager = Me.VisualStyleManager1
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(424, 33)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(296, 69)
        Me.ListBox1.TabIndex = 27
        '
        'lblPath
        '
        Me.lblPath.AutoSize = True
        Me.lblPath.Location = New System.Drawing.Point(421, 105)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(40, 13)
        Me.lblPath.TabIndex = 4
        Me.lblPath.Text = "Label2"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.logic_xor
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(128, 128)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'UiRadioButton1
        '
        Me.UiRadioButton1.Checked = True
        Me.UiRadioButton1.Location = New System.Drawing.Point(36, 21)
        Me.UiRadioButton1.Name = "UiRadioButton1"
        Me.UiRadioButton1.Size = New System.Drawing.Size(104, 23)
        Me.UiRadioButton1.TabIndex = 30
        Me.UiRadioButton1.TabStop = True
        Me.UiRadioButton1.Text = "All files"
        '
        'UiRadioButton2
        '
        Me.UiRadioButton2.Location = New System.Drawing.Point(36, 50)
        Me.UiRadioButton2.Name = "UiRadioButton2"
        Me.UiRadioButton2.Size = New System.Drawing.Size(104, 23)
        Me.UiRadioButton2.TabIndex = 31
        Me.UiRadioButton2.Text = "Difference"
        '
        'UiGroupBox1
        '
        Me.UiGroupBox1.Controls.Add(Me.UiRadioButton2)
        Me.UiGroupBox1.Controls.Add(Me.UiRadioButton1)
        Me.UiGroupBox1.Location = New System.Drawing.Point(165, 44)
        Me.UiGroupBox1.Name = "UiGroupBox1"
        Me.UiGroupBox1.Size = New System.Drawing.Size(200, 84)
        Me.UiGroupBox1.TabIndex = 32
        Me.UiGroupBox1.Text = "View"
        '
        'frmCompare
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(949, 642)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.pnlTop)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCompare"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmCompare"
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTop.ResumeLayout(False)
        Me.pnlTop.PerformLayout()
        CType(Me.GridEXLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.GridEXRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UiGroupBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UiGroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OfficeFormAdorner1 As Janus.Windows.Ribbon.OfficeFormAdorner
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents VisualStyleManager1 As Janus.Windows.Common.VisualStyleManager
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents lblgnVal As System.Windows.Forms.Label
    Friend WithEvents GridEXLeft As Janus.Windows.GridEX.GridEX
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GridEXRight As Janus.Windows.GridEX.GridEX
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents lblPath As System.Windows.Forms.Label
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents UiRadioButton2 As Janus.Windows.EditControls.UIRadioButton
    Friend WithEvents UiRadioButton1 As Janus.Windows.EditControls.UIRadioButton
End Class
