<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreateUpdateScript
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
        Me.rtfUpdateScriptDetails = New System.Windows.Forms.RichTextBox
        Me.cmbOperation = New System.Windows.Forms.ComboBox
        Me.txtParameter2 = New System.Windows.Forms.TextBox
        Me.txtParameter3 = New System.Windows.Forms.TextBox
        Me.btnAddToScript = New System.Windows.Forms.Button
        Me.cmbVersionNo = New System.Windows.Forms.ComboBox
        Me.txtSrNo = New System.Windows.Forms.TextBox
        Me.txtParameter1 = New System.Windows.Forms.ComboBox
        Me.BtnCreateFromDB = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'rtfUpdateScriptDetails
        '
        Me.rtfUpdateScriptDetails.Location = New System.Drawing.Point(12, 95)
        Me.rtfUpdateScriptDetails.Name = "rtfUpdateScriptDetails"
        Me.rtfUpdateScriptDetails.Size = New System.Drawing.Size(644, 273)
        Me.rtfUpdateScriptDetails.TabIndex = 0
        Me.rtfUpdateScriptDetails.Text = ""
        '
        'cmbOperation
        '
        Me.cmbOperation.FormattingEnabled = True
        Me.cmbOperation.Location = New System.Drawing.Point(105, 399)
        Me.cmbOperation.Name = "cmbOperation"
        Me.cmbOperation.Size = New System.Drawing.Size(137, 21)
        Me.cmbOperation.TabIndex = 2
        '
        'txtParameter2
        '
        Me.txtParameter2.Location = New System.Drawing.Point(417, 399)
        Me.txtParameter2.Name = "txtParameter2"
        Me.txtParameter2.Size = New System.Drawing.Size(130, 20)
        Me.txtParameter2.TabIndex = 4
        '
        'txtParameter3
        '
        Me.txtParameter3.Location = New System.Drawing.Point(568, 399)
        Me.txtParameter3.Name = "txtParameter3"
        Me.txtParameter3.Size = New System.Drawing.Size(130, 20)
        Me.txtParameter3.TabIndex = 5
        '
        'btnAddToScript
        '
        Me.btnAddToScript.Location = New System.Drawing.Point(717, 399)
        Me.btnAddToScript.Name = "btnAddToScript"
        Me.btnAddToScript.Size = New System.Drawing.Size(60, 28)
        Me.btnAddToScript.TabIndex = 6
        Me.btnAddToScript.Text = "Add"
        Me.btnAddToScript.UseVisualStyleBackColor = True
        '
        'cmbVersionNo
        '
        Me.cmbVersionNo.FormattingEnabled = True
        Me.cmbVersionNo.Location = New System.Drawing.Point(98, 22)
        Me.cmbVersionNo.Name = "cmbVersionNo"
        Me.cmbVersionNo.Size = New System.Drawing.Size(218, 21)
        Me.cmbVersionNo.TabIndex = 6
        '
        'txtSrNo
        '
        Me.txtSrNo.Location = New System.Drawing.Point(12, 399)
        Me.txtSrNo.Name = "txtSrNo"
        Me.txtSrNo.Size = New System.Drawing.Size(74, 20)
        Me.txtSrNo.TabIndex = 7
        '
        'txtParameter1
        '
        Me.txtParameter1.FormattingEnabled = True
        Me.txtParameter1.Location = New System.Drawing.Point(259, 399)
        Me.txtParameter1.Name = "txtParameter1"
        Me.txtParameter1.Size = New System.Drawing.Size(137, 21)
        Me.txtParameter1.TabIndex = 3
        '
        'BtnCreateFromDB
        '
        Me.BtnCreateFromDB.Location = New System.Drawing.Point(448, 23)
        Me.BtnCreateFromDB.Name = "BtnCreateFromDB"
        Me.BtnCreateFromDB.Size = New System.Drawing.Size(173, 33)
        Me.BtnCreateFromDB.TabIndex = 8
        Me.BtnCreateFromDB.Text = "Create From Stucture DB"
        Me.BtnCreateFromDB.UseVisualStyleBackColor = True
        '
        'CreateUpdateScript
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(827, 459)
        Me.Controls.Add(Me.BtnCreateFromDB)
        Me.Controls.Add(Me.txtParameter1)
        Me.Controls.Add(Me.txtSrNo)
        Me.Controls.Add(Me.cmbVersionNo)
        Me.Controls.Add(Me.btnAddToScript)
        Me.Controls.Add(Me.txtParameter3)
        Me.Controls.Add(Me.txtParameter2)
        Me.Controls.Add(Me.cmbOperation)
        Me.Controls.Add(Me.rtfUpdateScriptDetails)
        Me.Name = "CreateUpdateScript"
        Me.Text = "CreateUpdateScript"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rtfUpdateScriptDetails As System.Windows.Forms.RichTextBox
    Friend WithEvents cmbOperation As System.Windows.Forms.ComboBox
    Friend WithEvents txtParameter2 As System.Windows.Forms.TextBox
    Friend WithEvents txtParameter3 As System.Windows.Forms.TextBox
    Friend WithEvents btnAddToScript As System.Windows.Forms.Button
    Friend WithEvents cmbVersionNo As System.Windows.Forms.ComboBox
    Friend WithEvents txtSrNo As System.Windows.Forms.TextBox
    Friend WithEvents txtParameter1 As System.Windows.Forms.ComboBox
    Friend WithEvents BtnCreateFromDB As System.Windows.Forms.Button
End Class
