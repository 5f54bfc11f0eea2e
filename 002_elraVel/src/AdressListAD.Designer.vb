<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AdressListAD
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
        Dim JanusColorScheme1 As Janus.Windows.Common.JanusColorScheme = New Janus.Windows.Common.JanusColorScheme()
        Dim GridEXLayout3 As Janus.Windows.GridEX.GridEXLayout = New Janus.Windows.GridEX.GridEXLayout()
        Dim JanusLayoutReference1 As Janus.Windows.Common.Layouts.JanusLayoutReference = New Janus.Windows.Common.Layouts.JanusLayoutReference("GridEXLayoutData.RootTable.Columns.Column0.Image")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AdressListAD))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.nuMaxResults = New System.Windows.Forms.NumericUpDown()
        Me.lbSearchInfo = New System.Windows.Forms.Label()
        Me.lbInfo = New System.Windows.Forms.Label()
        Me.lbMaxResults = New System.Windows.Forms.Label()
        Me.lbSearch = New System.Windows.Forms.Label()
        Me.bnSearch = New Janus.Windows.EditControls.UIButton()
        Me.VisualStyleManager1 = New Janus.Windows.Common.VisualStyleManager(Me.components)
        Me.tbSearchFor = New Janus.Windows.GridEX.EditControls.EditBox()
        Me.bnOK = New Janus.Windows.EditControls.UIButton()
        Me.OfficeFormAdorner1 = New Janus.Windows.Ribbon.OfficeFormAdorner(Me.components)
        Me.bnClose = New Janus.Windows.EditControls.UIButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.GridEX2 = New Janus.Windows.GridEX.GridEX()
        Me.LoadingCircle1 = New elraVel.LoadingCircle()
        Me.Panel1.SuspendLayout()
        CType(Me.nuMaxResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.LoadingCircle1)
        Me.Panel1.Controls.Add(Me.nuMaxResults)
        Me.Panel1.Controls.Add(Me.lbSearchInfo)
        Me.Panel1.Controls.Add(Me.lbInfo)
        Me.Panel1.Controls.Add(Me.lbMaxResults)
        Me.Panel1.Controls.Add(Me.lbSearch)
        Me.Panel1.Controls.Add(Me.bnSearch)
        Me.Panel1.Controls.Add(Me.tbSearchFor)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(898, 74)
        Me.Panel1.TabIndex = 47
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
        Me.lbMaxResults.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbMaxResults.Location = New System.Drawing.Point(606, 34)
        Me.lbMaxResults.Name = "lbMaxResults"
        Me.lbMaxResults.Size = New System.Drawing.Size(92, 13)
        Me.lbMaxResults.TabIndex = 4
        Me.lbMaxResults.Text = "Max Ergebnisse:"
        '
        'lbSearch
        '
        Me.lbSearch.AutoSize = True
        Me.lbSearch.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lbSearch.Location = New System.Drawing.Point(12, 34)
        Me.lbSearch.Name = "lbSearch"
        Me.lbSearch.Size = New System.Drawing.Size(41, 13)
        Me.lbSearch.TabIndex = 2
        Me.lbSearch.Text = "Suche:"
        '
        'bnSearch
        '
        Me.bnSearch.Image = My.Resources.Resources.selection_find
        Me.bnSearch.Location = New System.Drawing.Point(314, 29)
        Me.bnSearch.Name = "bnSearch"
        Me.bnSearch.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.bnSearch.Size = New System.Drawing.Size(136, 23)
        Me.bnSearch.TabIndex = 1
        Me.bnSearch.Text = "Suche starten"
        Me.bnSearch.VisualStyleManager = Me.VisualStyleManager1
        '
        'VisualStyleManager1
        '
        JanusColorScheme1.HighlightTextColor = System.Drawing.SystemColors.HighlightText
        JanusColorScheme1.Name = "Scheme2K7"
        JanusColorScheme1.OfficeColorScheme = Janus.Windows.Common.OfficeColorScheme.Gray
        JanusColorScheme1.OfficeCustomColor = System.Drawing.Color.Empty
        JanusColorScheme1.VisualStyle = Janus.Windows.Common.VisualStyle.Office2007
        Me.VisualStyleManager1.ColorSchemes.Add(JanusColorScheme1)
        '
        'tbSearchFor
        '
        Me.tbSearchFor.Location = New System.Drawing.Point(74, 31)
        Me.tbSearchFor.Name = "tbSearchFor"
        Me.tbSearchFor.Size = New System.Drawing.Size(227, 22)
        Me.tbSearchFor.TabIndex = 0
        Me.tbSearchFor.VisualStyleManager = Me.VisualStyleManager1
        '
        'bnOK
        '
        Me.bnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnOK.Enabled = False
        Me.bnOK.Image = My.Resources.Resources.check
        Me.bnOK.Location = New System.Drawing.Point(603, 21)
        Me.bnOK.Name = "bnOK"
        Me.bnOK.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.bnOK.Size = New System.Drawing.Size(135, 24)
        Me.bnOK.TabIndex = 9
        Me.bnOK.Text = "OK"
        Me.bnOK.VisualStyleManager = Me.VisualStyleManager1
        '
        'OfficeFormAdorner1
        '
        Me.OfficeFormAdorner1.Form = Me
        Me.OfficeFormAdorner1.OfficeColorScheme = Janus.Windows.Ribbon.OfficeColorScheme.Gray
        Me.OfficeFormAdorner1.VisualStyle = Janus.Windows.Ribbon.VisualStyle.Office2007
        '
        'bnClose
        '
        Me.bnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bnClose.Image = My.Resources.Resources.delete
        Me.bnClose.Location = New System.Drawing.Point(744, 21)
        Me.bnClose.Name = "bnClose"
        Me.bnClose.OfficeColorScheme = Janus.Windows.UI.OfficeColorScheme.Gray
        Me.bnClose.Size = New System.Drawing.Size(135, 24)
        Me.bnClose.TabIndex = 10
        Me.bnClose.Text = "&Abbrechen"
        Me.bnClose.VisualStyleManager = Me.VisualStyleManager1
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.bnClose)
        Me.Panel2.Controls.Add(Me.bnOK)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 378)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(898, 55)
        Me.Panel2.TabIndex = 48
        '
        'GridEX2
        '
        Me.GridEX2.AllowEdit = Janus.Windows.GridEX.InheritableBoolean.[False]
        JanusLayoutReference1.Instance = CType(resources.GetObject("GridEX2_DesignTimeLayout_Reference_0.Instance"), Object)
        GridEXLayout3.LayoutReferences.AddRange(New Janus.Windows.Common.Layouts.JanusLayoutReference() {JanusLayoutReference1})
        GridEXLayout3.LayoutString = resources.GetString("GridEX2_DesignTimeLayout.LayoutString")
        Me.GridEX2.DesignTimeLayout = GridEXLayout3
        Me.GridEX2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridEX2.GroupByBoxVisible = False
        Me.GridEX2.HideSelection = Janus.Windows.GridEX.HideSelection.HighlightInactive
        Me.GridEX2.Location = New System.Drawing.Point(0, 74)
        Me.GridEX2.Name = "GridEX2"
        Me.GridEX2.OfficeColorScheme = Janus.Windows.GridEX.OfficeColorScheme.Gray
        Me.GridEX2.Size = New System.Drawing.Size(898, 304)
        Me.GridEX2.TabIndex = 50
        Me.GridEX2.VisualStyle = Janus.Windows.GridEX.VisualStyle.Office2007
        Me.GridEX2.VisualStyleManager = Me.VisualStyleManager1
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
        Me.LoadingCircle1.StylePreset = elraVel.LoadingCircle.StylePresets.MacOSX
        Me.LoadingCircle1.TabIndex = 60
        Me.LoadingCircle1.Text = "LoadingCircle1"
        '
        'AdressListAD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(898, 433)
        Me.Controls.Add(Me.GridEX2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(906, 457)
        Me.Name = "AdressListAD"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Namen auswählen aus Globaler Adressliste"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.nuMaxResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OfficeFormAdorner1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.GridEX2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents nuMaxResults As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbSearchInfo As System.Windows.Forms.Label
    Friend WithEvents lbInfo As System.Windows.Forms.Label
    Friend WithEvents lbMaxResults As System.Windows.Forms.Label
    Friend WithEvents lbSearch As System.Windows.Forms.Label
    Friend WithEvents bnSearch As Janus.Windows.EditControls.UIButton
    Friend WithEvents VisualStyleManager1 As Janus.Windows.Common.VisualStyleManager
    Friend WithEvents tbSearchFor As Janus.Windows.GridEX.EditControls.EditBox
    Friend WithEvents bnOK As Janus.Windows.EditControls.UIButton
    Friend WithEvents OfficeFormAdorner1 As Janus.Windows.Ribbon.OfficeFormAdorner
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents bnClose As Janus.Windows.EditControls.UIButton
    Friend WithEvents GridEX2 As Janus.Windows.GridEX.GridEX
    Friend WithEvents LoadingCircle1 As elraVel.LoadingCircle
End Class
