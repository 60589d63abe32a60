<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgSetup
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
        Me.components = New System.ComponentModel.Container()
        Me.grpRegion = New System.Windows.Forms.GroupBox()
        Me.btnRegion3 = New System.Windows.Forms.Button()
        Me.btnRegion2 = New System.Windows.Forms.Button()
        Me.btnRegion1 = New System.Windows.Forms.Button()
        Me.dgvBandLimits = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.udPower = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.udPoints = New System.Windows.Forms.NumericUpDown()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.udDelay = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btnAutoconnect = New System.Windows.Forms.Button()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.tmrSetup = New System.Windows.Forms.Timer(Me.components)
        Me.grpRegion.SuspendLayout()
        CType(Me.dgvBandLimits, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.udPower, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.udPoints, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.udDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpRegion
        '
        Me.grpRegion.Controls.Add(Me.btnRegion3)
        Me.grpRegion.Controls.Add(Me.btnRegion2)
        Me.grpRegion.Controls.Add(Me.btnRegion1)
        Me.grpRegion.Controls.Add(Me.dgvBandLimits)
        Me.grpRegion.Location = New System.Drawing.Point(12, 12)
        Me.grpRegion.Name = "grpRegion"
        Me.grpRegion.Size = New System.Drawing.Size(328, 364)
        Me.grpRegion.TabIndex = 21
        Me.grpRegion.TabStop = False
        Me.grpRegion.Text = "Select ITU Region && Edit Band Limits"
        '
        'btnRegion3
        '
        Me.btnRegion3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRegion3.Location = New System.Drawing.Point(217, 28)
        Me.btnRegion3.Name = "btnRegion3"
        Me.btnRegion3.Size = New System.Drawing.Size(97, 26)
        Me.btnRegion3.TabIndex = 28
        Me.btnRegion3.Text = "Region 3"
        Me.btnRegion3.UseVisualStyleBackColor = True
        '
        'btnRegion2
        '
        Me.btnRegion2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRegion2.Location = New System.Drawing.Point(114, 28)
        Me.btnRegion2.Name = "btnRegion2"
        Me.btnRegion2.Size = New System.Drawing.Size(97, 26)
        Me.btnRegion2.TabIndex = 27
        Me.btnRegion2.Text = "Region 2"
        Me.btnRegion2.UseVisualStyleBackColor = True
        '
        'btnRegion1
        '
        Me.btnRegion1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRegion1.Location = New System.Drawing.Point(11, 28)
        Me.btnRegion1.Name = "btnRegion1"
        Me.btnRegion1.Size = New System.Drawing.Size(97, 26)
        Me.btnRegion1.TabIndex = 26
        Me.btnRegion1.Text = "Region 1"
        Me.btnRegion1.UseVisualStyleBackColor = True
        '
        'dgvBandLimits
        '
        Me.dgvBandLimits.AllowUserToAddRows = False
        Me.dgvBandLimits.AllowUserToDeleteRows = False
        Me.dgvBandLimits.AllowUserToResizeColumns = False
        Me.dgvBandLimits.AllowUserToResizeRows = False
        Me.dgvBandLimits.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvBandLimits.Location = New System.Drawing.Point(11, 64)
        Me.dgvBandLimits.Name = "dgvBandLimits"
        Me.dgvBandLimits.Size = New System.Drawing.Size(303, 284)
        Me.dgvBandLimits.TabIndex = 25
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.udPower)
        Me.GroupBox1.Location = New System.Drawing.Point(353, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(86, 54)
        Me.GroupBox1.TabIndex = 22
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Power Level"
        '
        'udPower
        '
        Me.udPower.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.udPower.Location = New System.Drawing.Point(16, 21)
        Me.udPower.Name = "udPower"
        Me.udPower.Size = New System.Drawing.Size(53, 22)
        Me.udPower.TabIndex = 23
        Me.udPower.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udPower.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.udPoints)
        Me.GroupBox2.Location = New System.Drawing.Point(353, 72)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(86, 54)
        Me.GroupBox2.TabIndex = 23
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Nr of Points"
        '
        'udPoints
        '
        Me.udPoints.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.udPoints.Location = New System.Drawing.Point(6, 21)
        Me.udPoints.Maximum = New Decimal(New Integer() {35, 0, 0, 0})
        Me.udPoints.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udPoints.Name = "udPoints"
        Me.udPoints.Size = New System.Drawing.Size(53, 22)
        Me.udPoints.TabIndex = 23
        Me.udPoints.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udPoints.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'btnSave
        '
        Me.btnSave.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Location = New System.Drawing.Point(353, 256)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(86, 40)
        Me.btnSave.TabIndex = 24
        Me.btnSave.Text = "Save Changes"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(353, 296)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(86, 40)
        Me.btnCancel.TabIndex = 25
        Me.btnCancel.Text = "Cancel Changes"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.udDelay)
        Me.GroupBox3.Location = New System.Drawing.Point(353, 132)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(86, 54)
        Me.GroupBox3.TabIndex = 26
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Delay"
        '
        'udDelay
        '
        Me.udDelay.DecimalPlaces = 2
        Me.udDelay.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.udDelay.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.udDelay.Location = New System.Drawing.Point(18, 21)
        Me.udDelay.Maximum = New Decimal(New Integer() {500, 0, 0, 131072})
        Me.udDelay.Minimum = New Decimal(New Integer() {10, 0, 0, 131072})
        Me.udDelay.Name = "udDelay"
        Me.udDelay.Size = New System.Drawing.Size(53, 22)
        Me.udDelay.TabIndex = 23
        Me.udDelay.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.udDelay.Value = New Decimal(New Integer() {10, 0, 0, 131072})
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.btnAutoconnect)
        Me.GroupBox4.Location = New System.Drawing.Point(353, 192)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(86, 54)
        Me.GroupBox4.TabIndex = 27
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Autoconnect"
        '
        'btnAutoconnect
        '
        Me.btnAutoconnect.BackColor = System.Drawing.Color.PaleGreen
        Me.btnAutoconnect.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAutoconnect.Location = New System.Drawing.Point(12, 19)
        Me.btnAutoconnect.Name = "btnAutoconnect"
        Me.btnAutoconnect.Size = New System.Drawing.Size(56, 25)
        Me.btnAutoconnect.TabIndex = 28
        Me.btnAutoconnect.Text = "Off"
        Me.btnAutoconnect.UseVisualStyleBackColor = False
        '
        'btnReset
        '
        Me.btnReset.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReset.Location = New System.Drawing.Point(353, 336)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(86, 40)
        Me.btnReset.TabIndex = 28
        Me.btnReset.Text = "Reset to Defaults"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'tmrSetup
        '
        '
        'dlgSetup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(454, 391)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grpRegion)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgSetup"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "SWR Plotter Setup Form"
        Me.grpRegion.ResumeLayout(False)
        CType(Me.dgvBandLimits, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.udPower, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.udPoints, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.udDelay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpRegion As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents udPower As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents udPoints As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents udDelay As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btnAutoconnect As System.Windows.Forms.Button
    Friend WithEvents dgvBandLimits As System.Windows.Forms.DataGridView
    Friend WithEvents btnRegion3 As System.Windows.Forms.Button
    Friend WithEvents btnRegion2 As System.Windows.Forms.Button
    Friend WithEvents btnRegion1 As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents tmrSetup As System.Windows.Forms.Timer
End Class
