<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWait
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
        Me.pbWaitForm = New System.Windows.Forms.PictureBox()
        Me.lblWaitFormTitel = New System.Windows.Forms.Label()
        Me.lblWaitForm = New System.Windows.Forms.Label()
        CType(Me.pbWaitForm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pbWaitForm
        '
        Me.pbWaitForm.Location = New System.Drawing.Point(12, 12)
        Me.pbWaitForm.Name = "pbWaitForm"
        Me.pbWaitForm.Size = New System.Drawing.Size(48, 48)
        Me.pbWaitForm.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbWaitForm.TabIndex = 0
        Me.pbWaitForm.TabStop = False
        '
        'lblWaitFormTitel
        '
        Me.lblWaitFormTitel.AutoSize = True
        Me.lblWaitFormTitel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWaitFormTitel.Location = New System.Drawing.Point(66, 12)
        Me.lblWaitFormTitel.Name = "lblWaitFormTitel"
        Me.lblWaitFormTitel.Size = New System.Drawing.Size(95, 16)
        Me.lblWaitFormTitel.TabIndex = 1
        Me.lblWaitFormTitel.Text = "Bitte warten"
        '
        'lblWaitForm
        '
        Me.lblWaitForm.AutoSize = True
        Me.lblWaitForm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWaitForm.Location = New System.Drawing.Point(66, 32)
        Me.lblWaitForm.Name = "lblWaitForm"
        Me.lblWaitForm.Size = New System.Drawing.Size(0, 16)
        Me.lblWaitForm.TabIndex = 2
        '
        'frmWait
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(300, 72)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblWaitForm)
        Me.Controls.Add(Me.lblWaitFormTitel)
        Me.Controls.Add(Me.pbWaitForm)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmWait"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Bitte warten"
        Me.TopMost = True
        CType(Me.pbWaitForm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pbWaitForm As System.Windows.Forms.PictureBox
    Friend WithEvents lblWaitFormTitel As System.Windows.Forms.Label
    Friend WithEvents lblWaitForm As System.Windows.Forms.Label
End Class
