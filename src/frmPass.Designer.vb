<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPass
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

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPass))
        Me.PbLogon = New System.Windows.Forms.PictureBox
        Me.DefaultLookAndFeel1 = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.Gr2 = New DevExpress.XtraEditors.GroupControl
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.TxtVersion = New DevExpress.XtraEditors.LabelControl
        Me.GroupControl2 = New DevExpress.XtraEditors.GroupControl
        Me.GroupControl4 = New DevExpress.XtraEditors.GroupControl
        Me.BtOk = New DevExpress.XtraEditors.CheckButton
        Me.TxValidacion = New DevExpress.XtraEditors.TextEdit
        Me.GroupControl3 = New DevExpress.XtraEditors.GroupControl
        Me.TxPuesto = New DevExpress.XtraEditors.TextEdit
        CType(Me.PbLogon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Gr2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Gr2.SuspendLayout()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl2.SuspendLayout()
        CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl4.SuspendLayout()
        CType(Me.TxValidacion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl3.SuspendLayout()
        CType(Me.TxPuesto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PbLogon
        '
        Me.PbLogon.Image = CType(resources.GetObject("PbLogon.Image"), System.Drawing.Image)
        Me.PbLogon.Location = New System.Drawing.Point(5, 24)
        Me.PbLogon.Name = "PbLogon"
        Me.PbLogon.Size = New System.Drawing.Size(200, 200)
        Me.PbLogon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PbLogon.TabIndex = 59
        Me.PbLogon.TabStop = False
        '
        'DefaultLookAndFeel1
        '
        Me.DefaultLookAndFeel1.LookAndFeel.SkinName = "Money Twins"
        '
        'Gr2
        '
        Me.Gr2.AppearanceCaption.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Gr2.AppearanceCaption.Options.UseFont = True
        Me.Gr2.ContentImage = CType(resources.GetObject("Gr2.ContentImage"), System.Drawing.Image)
        Me.Gr2.ContentImageAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.Gr2.Controls.Add(Me.LabelControl2)
        Me.Gr2.Location = New System.Drawing.Point(224, 4)
        Me.Gr2.Name = "Gr2"
        Me.Gr2.Size = New System.Drawing.Size(211, 193)
        Me.Gr2.TabIndex = 75
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.BackColor = System.Drawing.Color.Khaki
        Me.LabelControl2.Appearance.BackColor2 = System.Drawing.Color.DarkKhaki
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl2.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(14, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(121, Byte), Integer))
        Me.LabelControl2.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.LabelControl2.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl2.Location = New System.Drawing.Point(4, 137)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(204, 51)
        Me.LabelControl2.TabIndex = 77
        Me.LabelControl2.Text = "Teléfono de asistencia" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "técnica:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "91 000 00 00"
        '
        'GroupControl1
        '
        Me.GroupControl1.AppearanceCaption.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupControl1.AppearanceCaption.Options.UseFont = True
        Me.GroupControl1.ContentImageAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.GroupControl1.Controls.Add(Me.LabelControl1)
        Me.GroupControl1.Location = New System.Drawing.Point(224, 203)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(211, 121)
        Me.GroupControl1.TabIndex = 76
        Me.GroupControl1.Text = "PELRAVEL Visualizer"
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl1.Appearance.ForeColor = System.Drawing.Color.MidnightBlue
        Me.LabelControl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelControl1.Location = New System.Drawing.Point(2, 22)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(207, 97)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = " © Compañía Ejemplo" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "     Soluciones, S.L." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "     Todos los derechos reservados" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "     Copyright © 2011"
        '
        'TxtVersion
        '
        Me.TxtVersion.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.TxtVersion.Appearance.BackColor2 = System.Drawing.Color.Transparent
        Me.TxtVersion.Appearance.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtVersion.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(14, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(121, Byte), Integer))
        Me.TxtVersion.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TxtVersion.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.TxtVersion.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.TxtVersion.Location = New System.Drawing.Point(104, 24)
        Me.TxtVersion.Name = "TxtVersion"
        Me.TxtVersion.Size = New System.Drawing.Size(92, 16)
        Me.TxtVersion.TabIndex = 78
        '
        'GroupControl2
        '
        Me.GroupControl2.AppearanceCaption.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupControl2.AppearanceCaption.Options.UseFont = True
        Me.GroupControl2.ContentImageAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.GroupControl2.Controls.Add(Me.PbLogon)
        Me.GroupControl2.Controls.Add(Me.GroupControl4)
        Me.GroupControl2.Controls.Add(Me.GroupControl3)
        Me.GroupControl2.Location = New System.Drawing.Point(7, 4)
        Me.GroupControl2.Name = "GroupControl2"
        Me.GroupControl2.Size = New System.Drawing.Size(211, 320)
        Me.GroupControl2.TabIndex = 77
        Me.GroupControl2.Text = "PELRAVEL Visualizer"
        '
        'GroupControl4
        '
        Me.GroupControl4.AppearanceCaption.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupControl4.AppearanceCaption.Options.UseFont = True
        Me.GroupControl4.ContentImageAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.GroupControl4.Controls.Add(Me.BtOk)
        Me.GroupControl4.Controls.Add(Me.TxValidacion)
        Me.GroupControl4.Controls.Add(Me.TxtVersion)
        Me.GroupControl4.Location = New System.Drawing.Point(6, 271)
        Me.GroupControl4.Name = "GroupControl4"
        Me.GroupControl4.Size = New System.Drawing.Size(199, 44)
        Me.GroupControl4.TabIndex = 78
        Me.GroupControl4.Text = "Clave de Puesto"
        '
        'BtOk
        '
        Me.BtOk.Location = New System.Drawing.Point(88, 22)
        Me.BtOk.Name = "BtOk"
        Me.BtOk.Size = New System.Drawing.Size(30, 20)
        Me.BtOk.TabIndex = 79
        Me.BtOk.Text = "Ok."
        Me.BtOk.Visible = False
        '
        'TxValidacion
        '
        Me.TxValidacion.Dock = System.Windows.Forms.DockStyle.Left
        Me.TxValidacion.Location = New System.Drawing.Point(2, 22)
        Me.TxValidacion.Name = "TxValidacion"
        Me.TxValidacion.Properties.Appearance.Options.UseTextOptions = True
        Me.TxValidacion.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TxValidacion.Size = New System.Drawing.Size(85, 20)
        Me.TxValidacion.TabIndex = 0
        '
        'GroupControl3
        '
        Me.GroupControl3.AppearanceCaption.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupControl3.AppearanceCaption.Options.UseFont = True
        Me.GroupControl3.ContentImageAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.GroupControl3.Controls.Add(Me.TxPuesto)
        Me.GroupControl3.Location = New System.Drawing.Point(6, 225)
        Me.GroupControl3.Name = "GroupControl3"
        Me.GroupControl3.Size = New System.Drawing.Size(199, 44)
        Me.GroupControl3.TabIndex = 77
        Me.GroupControl3.Text = "Código de Puesto"
        '
        'TxPuesto
        '
        Me.TxPuesto.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxPuesto.Location = New System.Drawing.Point(2, 22)
        Me.TxPuesto.Name = "TxPuesto"
        Me.TxPuesto.Properties.Appearance.Options.UseTextOptions = True
        Me.TxPuesto.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TxPuesto.Properties.ReadOnly = True
        Me.TxPuesto.Size = New System.Drawing.Size(195, 20)
        Me.TxPuesto.TabIndex = 0
        '
        'frmPass
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(442, 329)
        Me.Controls.Add(Me.GroupControl2)
        Me.Controls.Add(Me.GroupControl1)
        Me.Controls.Add(Me.Gr2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(454, 341)
        Me.Name = "frmPass"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PELRAVEL Visualizer"
        CType(Me.PbLogon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Gr2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Gr2.ResumeLayout(False)
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        CType(Me.GroupControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl2.ResumeLayout(False)
        Me.GroupControl2.PerformLayout()
        CType(Me.GroupControl4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl4.ResumeLayout(False)
        CType(Me.TxValidacion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl3.ResumeLayout(False)
        CType(Me.TxPuesto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PbLogon As System.Windows.Forms.PictureBox
    Friend WithEvents DefaultLookAndFeel1 As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents Gr2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TxtVersion As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupControl2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl3 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents TxPuesto As DevExpress.XtraEditors.TextEdit
    Friend WithEvents GroupControl4 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents TxValidacion As DevExpress.XtraEditors.TextEdit
    Friend WithEvents BtOk As DevExpress.XtraEditors.CheckButton
End Class
