Namespace GridViewRelease

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class GridView
        Inherits System.Windows.Forms.UserControl

        'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container()
            Me.dgvGrid = New System.Windows.Forms.DataGridView()
            Me.cmsGrid = New System.Windows.Forms.ContextMenuStrip(Me.components)
            CType(Me.dgvGrid, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'dgvGrid
            '
            Me.dgvGrid.AllowUserToAddRows = True
            Me.dgvGrid.AllowUserToDeleteRows = True
            Me.dgvGrid.AllowUserToResizeColumns = True
            Me.dgvGrid.BackgroundColor = System.Drawing.SystemColors.Window
            Me.dgvGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.dgvGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
            Me.dgvGrid.Dock = System.Windows.Forms.DockStyle.Fill
            Me.dgvGrid.Location = New System.Drawing.Point(0, 0)
            Me.dgvGrid.Name = "dgvGrid"
            Me.dgvGrid.RowHeadersWidth = 24
            Me.dgvGrid.Size = New System.Drawing.Size(400, 200)
            Me.dgvGrid.TabIndex = 0
            '
            'cmsGrid
            '
            Me.cmsGrid.Name = "cmsGrid"
            Me.cmsGrid.Size = New System.Drawing.Size(61, 4)
            '
            'GridView
            '
            Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.Controls.Add(Me.dgvGrid)
            Me.Name = "GridView"
            Me.Size = New System.Drawing.Size(400, 200)
            CType(Me.dgvGrid, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)

        End Sub
        Friend WithEvents dgvGrid As System.Windows.Forms.DataGridView
        Friend WithEvents cmsGrid As System.Windows.Forms.ContextMenuStrip

    End Class

End Namespace
