<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AdressList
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AdressList))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.nuMaxResults = New System.Windows.Forms.NumericUpDown
        Me.lbSearchInfo = New System.Windows.Forms.Label
        Me.LoadingCircle1 = New ralvaVex.net.LoadingCircle
        Me.lbInfo = New System.Windows.Forms.Label
        Me.lbMaxResults = New System.Windows.Forms.Label
        Me.lbSearch = New System.Windows.Forms.Label
        Me.bnSearch = New System.Windows.Forms.Button
        Me.tbSearchFor = New System.Windows.Forms.TextBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.bnClose = New System.Windows.Forms.Button
        Me.bnOK = New System.Windows.Forms.Button
        Me.lvDetails = New System.Windows.Forms.ListView
        Me.bgw1 = New System.ComponentModel.BackgroundWorker
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.nuMaxResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.nuMaxResults)
        Me.Panel1.Controls.Add(Me.lbSearchInfo)
        Me.Panel1.Controls.Add(Me.LoadingCircle1)
        Me.Panel1.Controls.Add(Me.lbInfo)
        Me.Panel1.Controls.Add(Me.lbMaxResults)
        Me.Panel1.Controls.Add(Me.lbSearch)
        Me.Panel1.Controls.Add(Me.bnSearch)
        Me.Panel1.Controls.Add(Me.tbSearchFor)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(898, 74)
        Me.Panel1.TabIndex = 1
        '
        'nuMaxResults
        '
        Me.nuMaxResults.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.nuMaxResults.Location = New System.Drawing.Point(717, 31)
        Me.nuMaxResults.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nuMaxResults.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nuMaxResults.Name = "nuMaxResults"
        Me.nuMaxResults.Size = New System.Drawing.Size(54, 22)
        Me.nuMaxResults.TabIndex = 59
        Me.nuMaxResults.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'lbSearchInfo
        '
        Me.lbSearchInfo.AutoSize = True
        Me.lbSearchInfo.ForeColor = System.Drawing.Color.DarkRed
        Me.lbSearchInfo.Location = New System.Drawing.Point(12, 55)
        Me.lbSearchInfo.Name = "lbSearchInfo"
        Me.lbSearchInfo.Size = New System.Drawing.Size(16, 13)
        Me.lbSearchInfo.TabIndex = 58
        Me.lbSearchInfo.Text = "..."
        '
        'LoadingCircle1
        '
        Me.LoadingCircle1.Active = False
        Me.LoadingCircle1.Color = System.Drawing.Color.DarkGray
        Me.LoadingCircle1.InnerCircleRadius = 9
        Me.LoadingCircle1.Location = New System.Drawing.Point(464, 14)
        Me.LoadingCircle1.Name = "LoadingCircle1"
        Me.LoadingCircle1.NumberSpoke = 12
        Me.LoadingCircle1.OuterCircleRadius = 15
        Me.LoadingCircle1.RotationSpeed = 100
        Me.LoadingCircle1.Size = New System.Drawing.Size(51, 54)
        Me.LoadingCircle1.SpokeThickness = 2
        Me.LoadingCircle1.StylePreset = ralvaVex.net.LoadingCircle.StylePresets.MacOSX
        Me.LoadingCircle1.TabIndex = 57
        Me.LoadingCircle1.Text = "LoadingCircle1"
        '
        'lbInfo
        '
        Me.lbInfo.AutoSize = True
        Me.lbInfo.Location = New System.Drawing.Point(12, 9)
        Me.lbInfo.Name = "lbInfo"
        Me.lbInfo.Size = New System.Drawing.Size(444, 13)
        Me.lbInfo.TabIndex = 6
        Me.lbInfo.Text = "Für eine Suche geben Sie mindestens 2 Zeichen ein und klicken Sie auf Suche start" & _
            "en"
        '
        'lbMaxResults
        '
        Me.lbMaxResults.AutoSize = True
        Me.lbMaxResults.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbMaxResults.Location = New System.Drawing.Point(606, 34)
        Me.lbMaxResults.Name = "lbMaxResults"
        Me.lbMaxResults.Size = New System.Drawing.Size(92, 13)
        Me.lbMaxResults.TabIndex = 4
        Me.lbMaxResults.Text = "Max Ergebnisse:"
        '
        'lbSearch
        '
        Me.lbSearch.AutoSize = True
        Me.lbSearch.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSearch.Location = New System.Drawing.Point(12, 34)
        Me.lbSearch.Name = "lbSearch"
        Me.lbSearch.Size = New System.Drawing.Size(41, 13)
        Me.lbSearch.TabIndex = 2
        Me.lbSearch.Text = "Suche:"
        '
        'bnSearch
        '
        Me.bnSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnSearch.Image = My.Resources.Resources.selection_find
        Me.bnSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bnSearch.Location = New System.Drawing.Point(314, 29)
        Me.bnSearch.Name = "bnSearch"
        Me.bnSearch.Size = New System.Drawing.Size(136, 23)
        Me.bnSearch.TabIndex = 1
        Me.bnSearch.Text = "Suche starten"
        Me.bnSearch.UseVisualStyleBackColor = True
        '
        'tbSearchFor
        '
        Me.tbSearchFor.Location = New System.Drawing.Point(74, 31)
        Me.tbSearchFor.Name = "tbSearchFor"
        Me.tbSearchFor.Size = New System.Drawing.Size(227, 22)
        Me.tbSearchFor.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.bnClose)
        Me.Panel2.Controls.Add(Me.bnOK)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 375)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(898, 55)
        Me.Panel2.TabIndex = 3
        '
        'bnClose
        '
        Me.bnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnClose.Image = My.Resources.Resources.delete
        Me.bnClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bnClose.Location = New System.Drawing.Point(744, 21)
        Me.bnClose.Name = "bnClose"
        Me.bnClose.Size = New System.Drawing.Size(135, 24)
        Me.bnClose.TabIndex = 10
        Me.bnClose.Text = "&Abbrechen"
        Me.bnClose.UseVisualStyleBackColor = True
        '
        'bnOK
        '
        Me.bnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnOK.Enabled = False
        Me.bnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bnOK.Image = My.Resources.Resources.check1
        Me.bnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.bnOK.Location = New System.Drawing.Point(603, 21)
        Me.bnOK.Name = "bnOK"
        Me.bnOK.Size = New System.Drawing.Size(135, 24)
        Me.bnOK.TabIndex = 9
        Me.bnOK.Text = "OK"
        Me.bnOK.UseVisualStyleBackColor = True
        '
        'lvDetails
        '
        Me.lvDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvDetails.FullRowSelect = True
        Me.lvDetails.HideSelection = False
        Me.lvDetails.Location = New System.Drawing.Point(0, 74)
        Me.lvDetails.Name = "lvDetails"
        Me.lvDetails.Size = New System.Drawing.Size(898, 301)
        Me.lvDetails.TabIndex = 4
        Me.lvDetails.UseCompatibleStateImageBehavior = False
        '
        'bgw1
        '
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "element.png")
        Me.ImageList1.Images.SetKeyName(1, "element_up.png")
        Me.ImageList1.Images.SetKeyName(2, "element_down.png")
        Me.ImageList1.Images.SetKeyName(3, "user.png")
        '
        'AdressList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.bnClose
        Me.ClientSize = New System.Drawing.Size(898, 430)
        Me.Controls.Add(Me.lvDetails)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(906, 457)
        Me.Name = "AdressList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Namen auswählen aus Globaler Adressliste"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.nuMaxResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lvDetails As System.Windows.Forms.ListView
    Friend WithEvents bnSearch As System.Windows.Forms.Button
    Friend WithEvents tbSearchFor As System.Windows.Forms.TextBox
    Friend WithEvents lbMaxResults As System.Windows.Forms.Label
    Friend WithEvents lbSearch As System.Windows.Forms.Label
    Friend WithEvents bnClose As System.Windows.Forms.Button
    Friend WithEvents bnOK As System.Windows.Forms.Button
    Friend WithEvents lbInfo As System.Windows.Forms.Label
    Friend WithEvents LoadingCircle1 As ralvaVex.net.LoadingCircle
    Friend WithEvents bgw1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents lbSearchInfo As System.Windows.Forms.Label
    Friend WithEvents nuMaxResults As System.Windows.Forms.NumericUpDown
End Class
