<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgress
    Inherits System.Windows.Forms.Form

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
        Me.bwFileCopy = New System.ComponentModel.BackgroundWorker
        Me.pbFileCopy = New System.Windows.Forms.ProgressBar
        Me.btnCancel = New System.Windows.Forms.Button
        Me.fileStrip = New System.Windows.Forms.StatusStrip
        Me.lblFileName = New System.Windows.Forms.ToolStripStatusLabel
        Me.fileStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'bwFileCopy
        '
        Me.bwFileCopy.WorkerReportsProgress = True
        Me.bwFileCopy.WorkerSupportsCancellation = True
        '
        'pbFileCopy
        '
        Me.pbFileCopy.Location = New System.Drawing.Point(12, 12)
        Me.pbFileCopy.Maximum = 0
        Me.pbFileCopy.Name = "pbFileCopy"
        Me.pbFileCopy.Size = New System.Drawing.Size(494, 23)
        Me.pbFileCopy.Step = 1
        Me.pbFileCopy.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pbFileCopy.TabIndex = 2
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(222, 53)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancelar"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'fileStrip
        '
        Me.fileStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblFileName})
        Me.fileStrip.Location = New System.Drawing.Point(0, 85)
        Me.fileStrip.Name = "fileStrip"
        Me.fileStrip.Size = New System.Drawing.Size(518, 22)
        Me.fileStrip.SizingGrip = False
        Me.fileStrip.TabIndex = 4
        '
        'lblFileName
        '
        Me.lblFileName.Font = New System.Drawing.Font("Segoe UI", 7.0!)
        Me.lblFileName.Name = "lblFileName"
        Me.lblFileName.Size = New System.Drawing.Size(0, 17)
        '
        'frmProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(518, 107)
        Me.Controls.Add(Me.fileStrip)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.pbFileCopy)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmProgress"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Copiando archivos..."
        Me.fileStrip.ResumeLayout(False)
        Me.fileStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents bwFileCopy As System.ComponentModel.BackgroundWorker
    Friend WithEvents pbFileCopy As System.Windows.Forms.ProgressBar
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents fileStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents lblFileName As System.Windows.Forms.ToolStripStatusLabel
End Class
