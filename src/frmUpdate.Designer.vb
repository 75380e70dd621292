<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdate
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
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.btnUpdate = New System.Windows.Forms.Button
        Me.btnCreateUpdateScript = New System.Windows.Forms.Button
        Me.lstException = New System.Windows.Forms.ListBox
        Me.lblTotalErrors = New System.Windows.Forms.Label
        Me.btnAutoUPdate = New System.Windows.Forms.Button
        Me.lblAutoDBPath = New System.Windows.Forms.Label
        Me.btnNewUpdate = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 210)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(478, 24)
        Me.ProgressBar1.TabIndex = 0
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(12, 24)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(189, 82)
        Me.ListBox1.TabIndex = 1
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(696, 12)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(63, 29)
        Me.btnUpdate.TabIndex = 2
        Me.btnUpdate.Text = "Update"
        Me.btnUpdate.UseVisualStyleBackColor = True
        Me.btnUpdate.Visible = False
        '
        'btnCreateUpdateScript
        '
        Me.btnCreateUpdateScript.Location = New System.Drawing.Point(521, 12)
        Me.btnCreateUpdateScript.Name = "btnCreateUpdateScript"
        Me.btnCreateUpdateScript.Size = New System.Drawing.Size(99, 35)
        Me.btnCreateUpdateScript.TabIndex = 3
        Me.btnCreateUpdateScript.Text = "UPdateScript"
        Me.btnCreateUpdateScript.UseVisualStyleBackColor = True
        '
        'lstException
        '
        Me.lstException.FormattingEnabled = True
        Me.lstException.Location = New System.Drawing.Point(12, 123)
        Me.lstException.Name = "lstException"
        Me.lstException.Size = New System.Drawing.Size(589, 69)
        Me.lstException.TabIndex = 4
        '
        'lblTotalErrors
        '
        Me.lblTotalErrors.AutoSize = True
        Me.lblTotalErrors.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalErrors.Location = New System.Drawing.Point(292, 86)
        Me.lblTotalErrors.Name = "lblTotalErrors"
        Me.lblTotalErrors.Size = New System.Drawing.Size(24, 16)
        Me.lblTotalErrors.TabIndex = 5
        Me.lblTotalErrors.Text = "00"
        '
        'btnAutoUPdate
        '
        Me.btnAutoUPdate.Location = New System.Drawing.Point(521, 245)
        Me.btnAutoUPdate.Name = "btnAutoUPdate"
        Me.btnAutoUPdate.Size = New System.Drawing.Size(80, 29)
        Me.btnAutoUPdate.TabIndex = 6
        Me.btnAutoUPdate.Text = "Auto Update"
        Me.btnAutoUPdate.UseVisualStyleBackColor = True
        '
        'lblAutoDBPath
        '
        Me.lblAutoDBPath.AutoSize = True
        Me.lblAutoDBPath.Location = New System.Drawing.Point(12, 245)
        Me.lblAutoDBPath.Name = "lblAutoDBPath"
        Me.lblAutoDBPath.Size = New System.Drawing.Size(22, 13)
        Me.lblAutoDBPath.TabIndex = 7
        Me.lblAutoDBPath.Text = "....."
        '
        'btnNewUpdate
        '
        Me.btnNewUpdate.Location = New System.Drawing.Point(521, 210)
        Me.btnNewUpdate.Name = "btnNewUpdate"
        Me.btnNewUpdate.Size = New System.Drawing.Size(82, 29)
        Me.btnNewUpdate.TabIndex = 8
        Me.btnNewUpdate.Text = "New Update"
        Me.btnNewUpdate.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(226, 18)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(252, 20)
        Me.TextBox1.TabIndex = 9
        '
        'frmUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(761, 292)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.btnNewUpdate)
        Me.Controls.Add(Me.lblAutoDBPath)
        Me.Controls.Add(Me.btnAutoUPdate)
        Me.Controls.Add(Me.lblTotalErrors)
        Me.Controls.Add(Me.lstException)
        Me.Controls.Add(Me.btnCreateUpdateScript)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Name = "frmUpdate"
        Me.Text = "Update"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents btnCreateUpdateScript As System.Windows.Forms.Button
    Friend WithEvents lstException As System.Windows.Forms.ListBox
    Friend WithEvents lblTotalErrors As System.Windows.Forms.Label
    Friend WithEvents btnAutoUPdate As System.Windows.Forms.Button
    Friend WithEvents lblAutoDBPath As System.Windows.Forms.Label
    Friend WithEvents btnNewUpdate As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
End Class
