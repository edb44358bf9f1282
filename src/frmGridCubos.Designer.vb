<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGridCubos
    Inherits DevExpress.XtraEditors.XtraForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GridCubos = New System.Windows.Forms.DataGridView
        Me.BtAbrir = New DevExpress.XtraEditors.CheckButton
        CType(Me.GridCubos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridCubos
        '
        Me.GridCubos.AllowUserToAddRows = False
        Me.GridCubos.AllowUserToDeleteRows = False
        Me.GridCubos.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.GridCubos.Dock = System.Windows.Forms.DockStyle.Top
        Me.GridCubos.Name = "GridCubos"
        Me.GridCubos.ReadOnly = True
        Me.GridCubos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.GridCubos.Size = New System.Drawing.Size(434, 220)
        Me.GridCubos.TabIndex = 0
        '
        'BtAbrir
        '
        Me.BtAbrir.Location = New System.Drawing.Point(350, 228)
        Me.BtAbrir.Name = "BtAbrir"
        Me.BtAbrir.Size = New System.Drawing.Size(75, 23)
        Me.BtAbrir.TabIndex = 1
        Me.BtAbrir.Text = "Abrir"
        '
        'frmGridCubos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(434, 261)
        Me.Controls.Add(Me.BtAbrir)
        Me.Controls.Add(Me.GridCubos)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGridCubos"
        Me.ShowInTaskbar = False
        Me.Text = "Cubos remotos"
        CType(Me.GridCubos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GridCubos As System.Windows.Forms.DataGridView
    Friend WithEvents BtAbrir As DevExpress.XtraEditors.CheckButton
End Class
