<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewVariable
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnCancel As Janus.Windows.EditControls.UIButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents txtVariable As Janus.Windows.GridEX.EditControls.EditBox
	Friend WithEvents VisualStyleManager1 As Janus.Windows.Common.VisualStyleManager
	Friend WithEvents OfficeFormAdorner1 As Janus.Windows.Ribbon.OfficeFormAdorner
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim JanusColorScheme1 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme()
		Me.btnCancel = New Janus.Windows.EditControls.UIButton()
		Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
		Me.Label1 = New System.Windows.Forms.Label()
		Me.txtVariable = New Janus.Windows.GridEX.EditControls.EditBox()
		Me.btnCreate = New Janus.Windows.EditControls.UIButton()
		Me.OfficeFormAdorner1 = New Janus.Windows.Ribbon.OfficeFormAdorner(Me.components)
		CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'btnCancel
		'
		Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Image = My.Resources.Resources.delete
		Me.btnCancel.Location = New System.Drawing.Point(30, 71)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(126, 23)
		Me.btnCancel.TabIndex = 2
		Me.btnCancel.Text = "Cancel"
		Me.btnCancel.VisualStyleManager = Me.VisualStyleManager1
		'
		'VisualStyleManager1
		'
		JanusColorScheme1.HighlightTextColor = System.Drawing.SystemColors.HighlightText
		JanusColorScheme1.Name = "Scheme2k7"
		JanusColorScheme1.OfficeCustomColor = System.Drawing.Color.Empty
		JanusColorScheme1.VisualStyle = Janus.Windows.Common.VisualStyle.Office2007
		Me.VisualStyleManager1.ColorSchemes.Add(JanusColorScheme1)
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(8, 8)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(100, 23)
		Me.Label1.TabIndex = 1
		Me.Label1.Text = "Variable-Name"
		'
		'txtVariable
		'
		Me.txtVariable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtVariable.Location = New System.Drawing.Point(8, 32)
		Me.txtVariable.Name = "txtVariable"
		Me.txtVariable.Size = New System.Drawing.Size(280, 22)
		Me.txtVariable.TabIndex = 0
		Me.txtVariable.VisualStyleManager = Me.VisualStyleManager1
		'
		'btnCreate
		'
		Me.btnCreate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnCreate.Image = My.Resources.Resources.check
		Me.btnCreate.Location = New System.Drawing.Point(162, 71)
		Me.btnCreate.Name = "btnCreate"
		Me.btnCreate.Size = New System.Drawing.Size(126, 23)
		Me.btnCreate.TabIndex = 1
		Me.btnCreate.Text = "OK"
		Me.btnCreate.VisualStyleManager = Me.VisualStyleManager1
		'
		'OfficeFormAdorner1
		'
		Me.OfficeFormAdorner1.Form = Me
		Me.OfficeFormAdorner1.VisualStyle = Janus.Windows.Ribbon.VisualStyle.Office2007
		'
		'frmNewVariable
		'
		Me.AcceptButton = Me.btnCreate
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(340, 142)
		Me.Controls.Add(Me.btnCreate)
		Me.Controls.Add(Me.txtVariable)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.btnCancel)
		Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.Name = "frmNewVariable"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "New Variable"
		CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents btnCreate As Janus.Windows.EditControls.UIButton
End Class
