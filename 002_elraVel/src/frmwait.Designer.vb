Partial Class frmwait
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents processPanel As System.Windows.Forms.Panel
    Friend WithEvents lbProcess As System.Windows.Forms.Label
    Friend WithEvents OfficeFormAdorner1 As Janus.Windows.Ribbon.OfficeFormAdorner
    Friend WithEvents SpinningProgress1 As elraVel.SpinningProgress
    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich. Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.processPanel = New System.Windows.Forms.Panel()
        Me.lbProcess = New System.Windows.Forms.Label()
        Me.SpinningProgress1 = New elraVel.SpinningProgress()
        Me.OfficeFormAdorner1 = New Janus.Windows.Ribbon.OfficeFormAdorner(Me.components)
        Me.processPanel.SuspendLayout()
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'processPanel
        '
        Me.processPanel.BackColor = System.Drawing.SystemColors.Window
        Me.processPanel.Controls.Add(Me.lbProcess)
        Me.processPanel.Controls.Add(Me.SpinningProgress1)
        Me.processPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.processPanel.Location = New System.Drawing.Point(0, 0)
        Me.processPanel.Name = "processPanel"
        Me.processPanel.Size = New System.Drawing.Size(376, 74)
        Me.processPanel.TabIndex = 10
        Me.processPanel.Visible = False
        '
        'lbProcess
        '
        Me.lbProcess.AutoSize = True
        Me.lbProcess.Location = New System.Drawing.Point(47, 11)
        Me.lbProcess.Name = "lbProcess"
        Me.lbProcess.Size = New System.Drawing.Size(96, 13)
        Me.lbProcess.TabIndex = 1
        Me.lbProcess.Text = "galveno solution GmbH"
        '
        'SpinningProgress1
        '
        Me.SpinningProgress1.AutoIncrement = False
        Me.SpinningProgress1.BehindTransistionSegmentIsActive = False
        Me.SpinningProgress1.Location = New System.Drawing.Point(7, 8)
        Me.SpinningProgress1.Name = "SpinningProgress1"
        Me.SpinningProgress1.Size = New System.Drawing.Size(30, 30)
        Me.SpinningProgress1.TabIndex = 0
        Me.SpinningProgress1.TransistionSegment = 1
        '
        'OfficeFormAdorner1
        '
        Me.OfficeFormAdorner1.Form = Me
        '
        'frmwait
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 15)
        Me.ClientSize = New System.Drawing.Size(376, 74)
        Me.ControlBox = False
        Me.Controls.Add(Me.processPanel)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.Name = "frmwait"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Please wait..."
        Me.processPanel.ResumeLayout(False)
        Me.processPanel.PerformLayout()
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
