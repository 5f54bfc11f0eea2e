<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGroupManager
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblMainGroup = New System.Windows.Forms.Label()
        Me.txtMainGroup = New System.Windows.Forms.TextBox()
        Me.lblGroupName0 = New System.Windows.Forms.Label()
        Me.txtGroupName0 = New System.Windows.Forms.TextBox()
        Me.lblGroupName1 = New System.Windows.Forms.Label()
        Me.txtGroupName1 = New System.Windows.Forms.TextBox()
        Me.lblGroupName2 = New System.Windows.Forms.Label()
        Me.txtGroupName2 = New System.Windows.Forms.TextBox()
        Me.lblGroupName3 = New System.Windows.Forms.Label()
        Me.txtGroupName3 = New System.Windows.Forms.TextBox()
        Me.lblGroupName4 = New System.Windows.Forms.Label()
        Me.txtGroupName4 = New System.Windows.Forms.TextBox()
        Me.lblGroupName5 = New System.Windows.Forms.Label()
        Me.txtGroupName5 = New System.Windows.Forms.TextBox()
        Me.lblGroupName6 = New System.Windows.Forms.Label()
        Me.txtGroupName6 = New System.Windows.Forms.TextBox()
        Me.lblGroupName7 = New System.Windows.Forms.Label()
        Me.txtGroupName7 = New System.Windows.Forms.TextBox()
        Me.lblGroupName8 = New System.Windows.Forms.Label()
        Me.txtGroupName8 = New System.Windows.Forms.TextBox()
        Me.lblGroupName9 = New System.Windows.Forms.Label()
        Me.txtGroupName9 = New System.Windows.Forms.TextBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblMainGroup
        '
        Me.lblMainGroup.AutoSize = True
        Me.lblMainGroup.Location = New System.Drawing.Point(16, 19)
        Me.lblMainGroup.Name = "lblMainGroup"
        Me.lblMainGroup.Size = New System.Drawing.Size(100, 13)
        Me.lblMainGroup.TabIndex = 0
        Me.lblMainGroup.Text = "MainGroup:"
        '
        'txtMainGroup
        '
        Me.txtMainGroup.Location = New System.Drawing.Point(130, 16)
        Me.txtMainGroup.Name = "txtMainGroup"
        Me.txtMainGroup.Size = New System.Drawing.Size(220, 20)
        Me.txtMainGroup.TabIndex = 1
        '
        'lblGroupName0
        '
        Me.lblGroupName0.AutoSize = True
        Me.lblGroupName0.Location = New System.Drawing.Point(16, 45)
        Me.lblGroupName0.Name = "lblGroupName0"
        Me.lblGroupName0.Size = New System.Drawing.Size(100, 13)
        Me.lblGroupName0.TabIndex = 2
        Me.lblGroupName0.Text = "GroupName0:"
        '
        'txtGroupName0
        '
        Me.txtGroupName0.Location = New System.Drawing.Point(130, 42)
        Me.txtGroupName0.Name = "txtGroupName0"
        Me.txtGroupName0.Size = New System.Drawing.Size(220, 20)
        Me.txtGroupName0.TabIndex = 3
        '
        'lblGroupName1
        '
        Me.lblGroupName1.AutoSize = True
        Me.lblGroupName1.Location = New System.Drawing.Point(16, 71)
        Me.lblGroupName1.Name = "lblGroupName1"
        Me.lblGroupName1.Size = New System.Drawing.Size(100, 13)
        Me.lblGroupName1.TabIndex = 4
        Me.lblGroupName1.Text = "GroupName1:"
        '
        'txtGroupName1
        '
        Me.txtGroupName1.Location = New System.Drawing.Point(130, 68)
        Me.txtGroupName1.Name = "txtGroupName1"
        Me.txtGroupName1.Size = New System.Drawing.Size(220, 20)
        Me.txtGroupName1.TabIndex = 5
        '
        'lblGroupName2
        '
        Me.lblGroupName2.AutoSize = True
        Me.lblGroupName2.Location = New System.Drawing.Point(16, 97)
        Me.lblGroupName2.Name = "lblGroupName2"
        Me.lblGroupName2.Size = New System.Drawing.Size(100, 13)
        Me.lblGroupName2.TabIndex = 6
        Me.lblGroupName2.Text = "GroupName2:"
        '
        'txtGroupName2
        '
        Me.txtGroupName2.Location = New System.Drawing.Point(130, 94)
        Me.txtGroupName2.Name = "txtGroupName2"
        Me.txtGroupName2.Size = New System.Drawing.Size(220, 20)
        Me.txtGroupName2.TabIndex = 7
        '
        'lblGroupName3
        '
        Me.lblGroupName3.AutoSize = True
        Me.lblGroupName3.Location = New System.Drawing.Point(16, 123)
        Me.lblGroupName3.Name = "lblGroupName3"
        Me.lblGroupName3.Size = New System.Drawing.Size(100, 13)
        Me.lblGroupName3.TabIndex = 8
        Me.lblGroupName3.Text = "GroupName3:"
        '
        'txtGroupName3
        '
        Me.txtGroupName3.Location = New System.Drawing.Point(130, 120)
        Me.txtGroupName3.Name = "txtGroupName3"
        Me.txtGroupName3.Size = New System.Drawing.Size(220, 20)
        Me.txtGroupName3.TabIndex = 9
        '
        'lblGroupName4
        '
        Me.lblGroupName4.AutoSize = True
        Me.lblGroupName4.Location = New System.Drawing.Point(16, 149)
        Me.lblGroupName4.Name = "lblGroupName4"
        Me.lblGroupName4.Size = New System.Drawing.Size(100, 13)
        Me.lblGroupName4.TabIndex = 10
        Me.lblGroupName4.Text = "GroupName4:"
        '
        'txtGroupName4
        '
        Me.txtGroupName4.Location = New System.Drawing.Point(130, 146)
        Me.txtGroupName4.Name = "txtGroupName4"
        Me.txtGroupName4.Size = New System.Drawing.Size(220, 20)
        Me.txtGroupName4.TabIndex = 11
        '
        'lblGroupName5
        '
        Me.lblGroupName5.AutoSize = True
        Me.lblGroupName5.Location = New System.Drawing.Point(16, 175)
        Me.lblGroupName5.Name = "lblGroupName5"
        Me.lblGroupName5.Size = New System.Drawing.Size(100, 13)
        Me.lblGroupName5.TabIndex = 12
        Me.lblGroupName5.Text = "GroupName5:"
        '
        'txtGroupName5
        '
        Me.txtGroupName5.Location = New System.Drawing.Point(130, 172)
        Me.txtGroupName5.Name = "txtGroupName5"
        Me.txtGroupName5.Size = New System.Drawing.Size(220, 20)
        Me.txtGroupName5.TabIndex = 13
        '
        'lblGroupName6
        '
        Me.lblGroupName6.AutoSize = True
        Me.lblGroupName6.Location = New System.Drawing.Point(16, 201)
        Me.lblGroupName6.Name = "lblGroupName6"
        Me.lblGroupName6.Size = New System.Drawing.Size(100, 13)
        Me.lblGroupName6.TabIndex = 14
        Me.lblGroupName6.Text = "GroupName6:"
        '
        'txtGroupName6
        '
        Me.txtGroupName6.Location = New System.Drawing.Point(130, 198)
        Me.txtGroupName6.Name = "txtGroupName6"
        Me.txtGroupName6.Size = New System.Drawing.Size(220, 20)
        Me.txtGroupName6.TabIndex = 15
        '
        'lblGroupName7
        '
        Me.lblGroupName7.AutoSize = True
        Me.lblGroupName7.Location = New System.Drawing.Point(16, 227)
        Me.lblGroupName7.Name = "lblGroupName7"
        Me.lblGroupName7.Size = New System.Drawing.Size(100, 13)
        Me.lblGroupName7.TabIndex = 16
        Me.lblGroupName7.Text = "GroupName7:"
        '
        'txtGroupName7
        '
        Me.txtGroupName7.Location = New System.Drawing.Point(130, 224)
        Me.txtGroupName7.Name = "txtGroupName7"
        Me.txtGroupName7.Size = New System.Drawing.Size(220, 20)
        Me.txtGroupName7.TabIndex = 17
        '
        'lblGroupName8
        '
        Me.lblGroupName8.AutoSize = True
        Me.lblGroupName8.Location = New System.Drawing.Point(16, 253)
        Me.lblGroupName8.Name = "lblGroupName8"
        Me.lblGroupName8.Size = New System.Drawing.Size(100, 13)
        Me.lblGroupName8.TabIndex = 18
        Me.lblGroupName8.Text = "GroupName8:"
        '
        'txtGroupName8
        '
        Me.txtGroupName8.Location = New System.Drawing.Point(130, 250)
        Me.txtGroupName8.Name = "txtGroupName8"
        Me.txtGroupName8.Size = New System.Drawing.Size(220, 20)
        Me.txtGroupName8.TabIndex = 19
        '
        'lblGroupName9
        '
        Me.lblGroupName9.AutoSize = True
        Me.lblGroupName9.Location = New System.Drawing.Point(16, 279)
        Me.lblGroupName9.Name = "lblGroupName9"
        Me.lblGroupName9.Size = New System.Drawing.Size(100, 13)
        Me.lblGroupName9.TabIndex = 20
        Me.lblGroupName9.Text = "GroupName9:"
        '
        'txtGroupName9
        '
        Me.txtGroupName9.Location = New System.Drawing.Point(130, 276)
        Me.txtGroupName9.Name = "txtGroupName9"
        Me.txtGroupName9.Size = New System.Drawing.Size(220, 20)
        Me.txtGroupName9.TabIndex = 21
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(250, 310)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(100, 25)
        Me.btnSave.TabIndex = 22
        Me.btnSave.Text = "Save"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'frmGroupManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(380, 350)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.txtMainGroup)
        Me.Controls.Add(Me.lblMainGroup)
        Me.Controls.Add(Me.txtGroupName0)
        Me.Controls.Add(Me.lblGroupName0)
        Me.Controls.Add(Me.txtGroupName1)
        Me.Controls.Add(Me.lblGroupName1)
        Me.Controls.Add(Me.txtGroupName2)
        Me.Controls.Add(Me.lblGroupName2)
        Me.Controls.Add(Me.txtGroupName3)
        Me.Controls.Add(Me.lblGroupName3)
        Me.Controls.Add(Me.txtGroupName4)
        Me.Controls.Add(Me.lblGroupName4)
        Me.Controls.Add(Me.txtGroupName5)
        Me.Controls.Add(Me.lblGroupName5)
        Me.Controls.Add(Me.txtGroupName6)
        Me.Controls.Add(Me.lblGroupName6)
        Me.Controls.Add(Me.txtGroupName7)
        Me.Controls.Add(Me.lblGroupName7)
        Me.Controls.Add(Me.txtGroupName8)
        Me.Controls.Add(Me.lblGroupName8)
        Me.Controls.Add(Me.txtGroupName9)
        Me.Controls.Add(Me.lblGroupName9)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmGroupManager"
        Me.Text = "frmGroupManager"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMainGroup As System.Windows.Forms.Label
    Friend WithEvents txtMainGroup As System.Windows.Forms.TextBox
    Friend WithEvents lblGroupName0 As System.Windows.Forms.Label
    Friend WithEvents txtGroupName0 As System.Windows.Forms.TextBox
    Friend WithEvents lblGroupName1 As System.Windows.Forms.Label
    Friend WithEvents txtGroupName1 As System.Windows.Forms.TextBox
    Friend WithEvents lblGroupName2 As System.Windows.Forms.Label
    Friend WithEvents txtGroupName2 As System.Windows.Forms.TextBox
    Friend WithEvents lblGroupName3 As System.Windows.Forms.Label
    Friend WithEvents txtGroupName3 As System.Windows.Forms.TextBox
    Friend WithEvents lblGroupName4 As System.Windows.Forms.Label
    Friend WithEvents txtGroupName4 As System.Windows.Forms.TextBox
    Friend WithEvents lblGroupName5 As System.Windows.Forms.Label
    Friend WithEvents txtGroupName5 As System.Windows.Forms.TextBox
    Friend WithEvents lblGroupName6 As System.Windows.Forms.Label
    Friend WithEvents txtGroupName6 As System.Windows.Forms.TextBox
    Friend WithEvents lblGroupName7 As System.Windows.Forms.Label
    Friend WithEvents txtGroupName7 As System.Windows.Forms.TextBox
    Friend WithEvents lblGroupName8 As System.Windows.Forms.Label
    Friend WithEvents txtGroupName8 As System.Windows.Forms.TextBox
    Friend WithEvents lblGroupName9 As System.Windows.Forms.Label
    Friend WithEvents txtGroupName9 As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
End Class
