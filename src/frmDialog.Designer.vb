<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDialog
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
        Me.lblProgress = New DevExpress.XtraEditors.LabelControl
        Me.pbrControl = New DevExpress.XtraEditors.ProgressBarControl
        Me.SuspendLayout()
        '
        'lblProgress
        '
        Me.lblProgress.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblProgress.Location = New System.Drawing.Point(12, 12)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(316, 16)
        Me.lblProgress.TabIndex = 0
        '
        'pbrControl
        '
        Me.pbrControl.Location = New System.Drawing.Point(12, 36)
        Me.pbrControl.Name = "pbrControl"
        Me.pbrControl.Properties.Step = 1
        Me.pbrControl.Size = New System.Drawing.Size(316, 18)
        Me.pbrControl.TabIndex = 1
        '
        'frmDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(340, 66)
        Me.ControlBox = False
        Me.Controls.Add(Me.pbrControl)
        Me.Controls.Add(Me.lblProgress)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmDialog"
        Me.ShowInTaskbar = False
        Me.Text = "PELRAVEL Visualizer"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblProgress As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pbrControl As DevExpress.XtraEditors.ProgressBarControl
End Class
