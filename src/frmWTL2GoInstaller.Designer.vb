<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWTL2GoInstaller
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWTL2GoInstaller))
        Me.btnInstall = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.btnBrowseRemovable = New System.Windows.Forms.Button()
        Me.btnBrowseWTL = New System.Windows.Forms.Button()
        Me.txtWTLDir = New System.Windows.Forms.TextBox()
        Me.txtRemovableDisk = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnU3Install = New System.Windows.Forms.Button()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnInstall
        '
        Me.btnInstall.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInstall.Enabled = False
        Me.btnInstall.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInstall.Location = New System.Drawing.Point(37, 254)
        Me.btnInstall.Margin = New System.Windows.Forms.Padding(4)
        Me.btnInstall.Name = "btnInstall"
        Me.btnInstall.Size = New System.Drawing.Size(192, 44)
        Me.btnInstall.TabIndex = 0
        Me.btnInstall.Text = "Identifique Disco/Dispositivo Removible"
        Me.btnInstall.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.AutoSize = True
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(254, 254)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(105, 44)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "&Salir"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'lblDescription
        '
        Me.lblDescription.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDescription.Location = New System.Drawing.Point(26, 9)
        Me.lblDescription.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(344, 57)
        Me.lblDescription.TabIndex = 2
        Me.lblDescription.Text = "Este programa le asistirá en la instalación del Watchtower Library 2 Go a su disc" & _
            "o o dispositivo removible."
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnBrowseRemovable
        '
        Me.btnBrowseRemovable.AutoSize = True
        Me.btnBrowseRemovable.Location = New System.Drawing.Point(318, 27)
        Me.btnBrowseRemovable.Name = "btnBrowseRemovable"
        Me.btnBrowseRemovable.Size = New System.Drawing.Size(30, 27)
        Me.btnBrowseRemovable.TabIndex = 3
        Me.btnBrowseRemovable.Text = "..."
        Me.btnBrowseRemovable.UseVisualStyleBackColor = True
        '
        'btnBrowseWTL
        '
        Me.btnBrowseWTL.AutoSize = True
        Me.btnBrowseWTL.Location = New System.Drawing.Point(318, 29)
        Me.btnBrowseWTL.Name = "btnBrowseWTL"
        Me.btnBrowseWTL.Size = New System.Drawing.Size(30, 27)
        Me.btnBrowseWTL.TabIndex = 4
        Me.btnBrowseWTL.Text = "..."
        Me.btnBrowseWTL.UseVisualStyleBackColor = True
        '
        'txtWTLDir
        '
        Me.txtWTLDir.Location = New System.Drawing.Point(24, 33)
        Me.txtWTLDir.Name = "txtWTLDir"
        Me.txtWTLDir.Size = New System.Drawing.Size(288, 23)
        Me.txtWTLDir.TabIndex = 5
        '
        'txtRemovableDisk
        '
        Me.txtRemovableDisk.Location = New System.Drawing.Point(24, 31)
        Me.txtRemovableDisk.Name = "txtRemovableDisk"
        Me.txtRemovableDisk.Size = New System.Drawing.Size(288, 23)
        Me.txtRemovableDisk.TabIndex = 6
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtWTLDir)
        Me.GroupBox1.Controls.Add(Me.btnBrowseWTL)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 91)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(373, 64)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Archivo donde está instalado el Watchtower Library CD"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.txtRemovableDisk)
        Me.GroupBox2.Controls.Add(Me.btnBrowseRemovable)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 175)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(373, 64)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Disco/Dispositivo Removible"
        '
        'btnU3Install
        '
        Me.btnU3Install.AutoSize = True
        Me.btnU3Install.Image = Global.Instalador_WTL2Go.My.Resources.Resources.u3
        Me.btnU3Install.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnU3Install.Location = New System.Drawing.Point(61, 252)
        Me.btnU3Install.Name = "btnU3Install"
        Me.btnU3Install.Size = New System.Drawing.Size(275, 45)
        Me.btnU3Install.TabIndex = 10
        Me.btnU3Install.Text = "Instalar enlace a WTL2Go en U3"
        Me.btnU3Install.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnU3Install.UseVisualStyleBackColor = True
        Me.btnU3Install.Visible = False
        '
        'lblVersion
        '
        Me.lblVersion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVersion.AutoSize = True
        Me.lblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(355, 300)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(31, 9)
        Me.lblVersion.TabIndex = 11
        Me.lblVersion.Text = "Version"
        '
        'frmWTL2GoInstaller
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(397, 314)
        Me.Controls.Add(Me.btnU3Install)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnInstall)
        Me.Controls.Add(Me.lblVersion)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWTL2GoInstaller"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Instalador para Watchtower Library 2 Go"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnInstall As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents btnBrowseRemovable As System.Windows.Forms.Button
    Friend WithEvents btnBrowseWTL As System.Windows.Forms.Button
    Friend WithEvents txtWTLDir As System.Windows.Forms.TextBox
    Friend WithEvents txtRemovableDisk As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btnU3Install As System.Windows.Forms.Button
    Friend WithEvents lblVersion As System.Windows.Forms.Label

End Class
