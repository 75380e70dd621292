<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUpdateOnline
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
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblCurrentDB = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lstDetectedDatabases = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnUpdate = New System.Windows.Forms.Button()
        Me.lblAutoDBPath = New System.Windows.Forms.Label()
        Me.btnAutoUPdate = New System.Windows.Forms.Button()
        Me.FD1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.btnNewUpdate = New System.Windows.Forms.Button()
        Me.lblTotalErrors = New System.Windows.Forms.Label()
        Me.lstException = New System.Windows.Forms.ListBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.txtDebug = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.rtfDebug = New System.Windows.Forms.RichTextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbUpdateType = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(19, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(415, 16)
        Me.Label4.TabIndex = 36
        Me.Label4.Text = "Welcome To Update wizard of Easy Business Manager 2"
        '
        'lblCurrentDB
        '
        Me.lblCurrentDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentDB.Location = New System.Drawing.Point(154, 114)
        Me.lblCurrentDB.Name = "lblCurrentDB"
        Me.lblCurrentDB.Size = New System.Drawing.Size(616, 47)
        Me.lblCurrentDB.TabIndex = 35
        Me.lblCurrentDB.Text = "Current Database"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(19, 114)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(129, 16)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "Current Database"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 166)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(253, 18)
        Me.Label2.TabIndex = 33
        Me.Label2.Text = "Detected Databases to be updated"
        '
        'lstDetectedDatabases
        '
        Me.lstDetectedDatabases.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDetectedDatabases.FormattingEnabled = True
        Me.lstDetectedDatabases.ItemHeight = 16
        Me.lstDetectedDatabases.Location = New System.Drawing.Point(9, 185)
        Me.lstDetectedDatabases.Name = "lstDetectedDatabases"
        Me.lstDetectedDatabases.Size = New System.Drawing.Size(471, 68)
        Me.lstDetectedDatabases.TabIndex = 32
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(19, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(581, 20)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "Please Close Easy Business Manager 2 before starting Update Process"
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(384, 254)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(63, 29)
        Me.btnUpdate.TabIndex = 30
        Me.btnUpdate.Text = "Update"
        Me.btnUpdate.UseVisualStyleBackColor = True
        Me.btnUpdate.Visible = False
        '
        'lblAutoDBPath
        '
        Me.lblAutoDBPath.AutoSize = True
        Me.lblAutoDBPath.Location = New System.Drawing.Point(107, 270)
        Me.lblAutoDBPath.Name = "lblAutoDBPath"
        Me.lblAutoDBPath.Size = New System.Drawing.Size(22, 13)
        Me.lblAutoDBPath.TabIndex = 29
        Me.lblAutoDBPath.Text = "....."
        Me.lblAutoDBPath.Visible = False
        '
        'btnAutoUPdate
        '
        Me.btnAutoUPdate.Location = New System.Drawing.Point(716, 237)
        Me.btnAutoUPdate.Name = "btnAutoUPdate"
        Me.btnAutoUPdate.Size = New System.Drawing.Size(80, 29)
        Me.btnAutoUPdate.TabIndex = 28
        Me.btnAutoUPdate.Text = "Auto Update"
        Me.btnAutoUPdate.UseVisualStyleBackColor = True
        Me.btnAutoUPdate.Visible = False
        '
        'btnNewUpdate
        '
        Me.btnNewUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNewUpdate.Location = New System.Drawing.Point(654, 68)
        Me.btnNewUpdate.Name = "btnNewUpdate"
        Me.btnNewUpdate.Size = New System.Drawing.Size(108, 29)
        Me.btnNewUpdate.TabIndex = 27
        Me.btnNewUpdate.Text = "Start Update"
        Me.btnNewUpdate.UseVisualStyleBackColor = True
        '
        'lblTotalErrors
        '
        Me.lblTotalErrors.AutoSize = True
        Me.lblTotalErrors.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalErrors.Location = New System.Drawing.Point(662, 282)
        Me.lblTotalErrors.Name = "lblTotalErrors"
        Me.lblTotalErrors.Size = New System.Drawing.Size(24, 16)
        Me.lblTotalErrors.TabIndex = 26
        Me.lblTotalErrors.Text = "00"
        Me.lblTotalErrors.Visible = False
        '
        'lstException
        '
        Me.lstException.FormattingEnabled = True
        Me.lstException.Location = New System.Drawing.Point(440, 238)
        Me.lstException.Name = "lstException"
        Me.lstException.Size = New System.Drawing.Size(130, 30)
        Me.lstException.TabIndex = 25
        Me.lstException.Visible = False
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(576, 237)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(152, 30)
        Me.ListBox1.TabIndex = 24
        Me.ListBox1.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(22, 68)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(578, 24)
        Me.ProgressBar1.TabIndex = 23
        '
        'txtDebug
        '
        Me.txtDebug.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDebug.Location = New System.Drawing.Point(533, 185)
        Me.txtDebug.Multiline = True
        Me.txtDebug.Name = "txtDebug"
        Me.txtDebug.Size = New System.Drawing.Size(435, 68)
        Me.txtDebug.TabIndex = 37
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(530, 166)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(172, 16)
        Me.Label5.TabIndex = 38
        Me.Label5.Text = "Current Item Processing"
        '
        'rtfDebug
        '
        Me.rtfDebug.Location = New System.Drawing.Point(776, -1)
        Me.rtfDebug.Name = "rtfDebug"
        Me.rtfDebug.Size = New System.Drawing.Size(240, 162)
        Me.rtfDebug.TabIndex = 39
        Me.rtfDebug.Text = ""
        Me.rtfDebug.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Red
        Me.Label6.Location = New System.Drawing.Point(19, 41)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(496, 24)
        Me.Label6.TabIndex = 40
        Me.Label6.Text = "Note : Please take Backup before updating software."
        '
        'cmbUpdateType
        '
        Me.cmbUpdateType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbUpdateType.FormattingEnabled = True
        Me.cmbUpdateType.Location = New System.Drawing.Point(440, 3)
        Me.cmbUpdateType.Name = "cmbUpdateType"
        Me.cmbUpdateType.Size = New System.Drawing.Size(155, 24)
        Me.cmbUpdateType.TabIndex = 41
        '
        'frmUpdateOnline
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1028, 288)
        Me.Controls.Add(Me.cmbUpdateType)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.rtfDebug)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtDebug)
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
        Me.Name = "frmUpdateOnline"
        Me.Text = "Update Online"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblCurrentDB As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lstDetectedDatabases As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents lblAutoDBPath As System.Windows.Forms.Label
    Friend WithEvents btnAutoUPdate As System.Windows.Forms.Button
    Friend WithEvents FD1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnNewUpdate As System.Windows.Forms.Button
    Friend WithEvents lblTotalErrors As System.Windows.Forms.Label
    Friend WithEvents lstException As System.Windows.Forms.ListBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents txtDebug As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents rtfDebug As System.Windows.Forms.RichTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbUpdateType As System.Windows.Forms.ComboBox
End Class
