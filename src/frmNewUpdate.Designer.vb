<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewUpdate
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
        Me.btnNewUpdate = New System.Windows.Forms.Button()
        Me.lblTotalErrors = New System.Windows.Forms.Label()
        Me.lstException = New System.Windows.Forms.ListBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblAutoDBPath = New System.Windows.Forms.Label()
        Me.btnAutoUPdate = New System.Windows.Forms.Button()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lstDetectedDatabases = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblCurrentDB = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.FD1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.SuspendLayout()
        '
        'btnNewUpdate
        '
        Me.btnNewUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNewUpdate.Location = New System.Drawing.Point(657, 68)
        Me.btnNewUpdate.Name = "btnNewUpdate"
        Me.btnNewUpdate.Size = New System.Drawing.Size(116, 29)
        Me.btnNewUpdate.TabIndex = 13
        Me.btnNewUpdate.Text = "Start Update"
        Me.btnNewUpdate.UseVisualStyleBackColor = True
        '
        'lblTotalErrors
        '
        Me.lblTotalErrors.AutoSize = True
        Me.lblTotalErrors.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalErrors.Location = New System.Drawing.Point(665, 282)
        Me.lblTotalErrors.Name = "lblTotalErrors"
        Me.lblTotalErrors.Size = New System.Drawing.Size(24, 16)
        Me.lblTotalErrors.TabIndex = 12
        Me.lblTotalErrors.Text = "00"
        Me.lblTotalErrors.Visible = False
        '
        'lstException
        '
        Me.lstException.FormattingEnabled = True
        Me.lstException.Location = New System.Drawing.Point(443, 238)
        Me.lstException.Name = "lstException"
        Me.lstException.Size = New System.Drawing.Size(130, 30)
        Me.lstException.TabIndex = 11
        Me.lstException.Visible = False
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(579, 237)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(152, 30)
        Me.ListBox1.TabIndex = 10
        Me.ListBox1.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(25, 68)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(615, 24)
        Me.ProgressBar1.TabIndex = 9
        '
        'lblAutoDBPath
        '
        Me.lblAutoDBPath.AutoSize = True
        Me.lblAutoDBPath.Location = New System.Drawing.Point(110, 270)
        Me.lblAutoDBPath.Name = "lblAutoDBPath"
        Me.lblAutoDBPath.Size = New System.Drawing.Size(22, 13)
        Me.lblAutoDBPath.TabIndex = 15
        Me.lblAutoDBPath.Text = "....."
        Me.lblAutoDBPath.Visible = False
        '
        'btnAutoUPdate
        '
        Me.btnAutoUPdate.Location = New System.Drawing.Point(719, 237)
        Me.btnAutoUPdate.Name = "btnAutoUPdate"
        Me.btnAutoUPdate.Size = New System.Drawing.Size(80, 29)
        Me.btnAutoUPdate.TabIndex = 14
        Me.btnAutoUPdate.Text = "Auto Update"
        Me.btnAutoUPdate.UseVisualStyleBackColor = True
        Me.btnAutoUPdate.Visible = False
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(398, 239)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(63, 29)
        Me.btnUpdate.TabIndex = 16
        Me.btnUpdate.Text = "Update"
        Me.btnUpdate.UseVisualStyleBackColor = True
        Me.btnUpdate.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(22, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(504, 16)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Please Close Easy Business Manager 2 before starting Update Process"
        '
        'lstDetectedDatabases
        '
        Me.lstDetectedDatabases.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDetectedDatabases.FormattingEnabled = True
        Me.lstDetectedDatabases.ItemHeight = 16
        Me.lstDetectedDatabases.Location = New System.Drawing.Point(12, 185)
        Me.lstDetectedDatabases.Name = "lstDetectedDatabases"
        Me.lstDetectedDatabases.Size = New System.Drawing.Size(628, 68)
        Me.lstDetectedDatabases.TabIndex = 18
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 166)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(253, 18)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Detected Databases to be updated"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(22, 114)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(129, 16)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Current Database"
        '
        'lblCurrentDB
        '
        Me.lblCurrentDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentDB.Location = New System.Drawing.Point(157, 114)
        Me.lblCurrentDB.Name = "lblCurrentDB"
        Me.lblCurrentDB.Size = New System.Drawing.Size(616, 47)
        Me.lblCurrentDB.TabIndex = 21
        Me.lblCurrentDB.Text = "Current Database"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(22, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(399, 16)
        Me.Label4.TabIndex = 22
        Me.Label4.Text = "Welcome To Update wizard of Easy Business Manager 2"
        '
        'frmNewUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(811, 265)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblCurrentDB)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lstDetectedDatabases)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.lblAutoDBPath)
        Me.Controls.Add(Me.btnAutoUPdate)
        Me.Controls.Add(Me.btnNewUpdate)
        Me.Controls.Add(Me.lblTotalErrors)
        Me.Controls.Add(Me.lstException)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.ProgressBar1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewUpdate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Easy Business Manager 2 Update"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnNewUpdate As System.Windows.Forms.Button
    Friend WithEvents lblTotalErrors As System.Windows.Forms.Label
    Friend WithEvents lstException As System.Windows.Forms.ListBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblAutoDBPath As System.Windows.Forms.Label
    Friend WithEvents btnAutoUPdate As System.Windows.Forms.Button
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lstDetectedDatabases As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblCurrentDB As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents FD1 As System.Windows.Forms.FolderBrowserDialog
End Class
