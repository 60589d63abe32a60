<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSWRPlotter6k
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
        Me.tsMain = New System.Windows.Forms.ToolStrip()
        Me.lblBand = New System.Windows.Forms.ToolStripLabel()
        Me.cboBand = New System.Windows.Forms.ToolStripComboBox()
        Me.lblPlotNr = New System.Windows.Forms.ToolStripLabel()
        Me.udPlotNr = New ToolStripNumericUpDown()
        Me.btnPlot = New System.Windows.Forms.ToolStripButton()
        Me.btnClear = New System.Windows.Forms.ToolStripButton()
        Me.btnSetup = New System.Windows.Forms.ToolStripButton()
        Me.lblRegion = New System.Windows.Forms.ToolStripLabel()
        Me.lstSWR = New System.Windows.Forms.ListBox()
        Me.picPlot = New System.Windows.Forms.PictureBox()
        Me.tsMain.SuspendLayout()
        CType(Me.picPlot, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tsMain
        '
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblBand, Me.cboBand, Me.lblPlotNr, Me.udPlotNr, Me.btnPlot, Me.btnClear, Me.btnSetup, Me.lblRegion})
        Me.tsMain.Location = New System.Drawing.Point(0, 0)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(784, 25)
        Me.tsMain.TabIndex = 0
        '
        'lblBand
        '
        Me.lblBand.Name = "lblBand"
        Me.lblBand.Text = "Band:"
        '
        'cboBand
        '
        Me.cboBand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBand.Name = "cboBand"
        Me.cboBand.Size = New System.Drawing.Size(75, 25)
        '
        'lblPlotNr
        '
        Me.lblPlotNr.Name = "lblPlotNr"
        Me.lblPlotNr.Text = "Plot #:"
        '
        'udPlotNr
        '
        Me.udPlotNr.Maximum = 5
        Me.udPlotNr.Minimum = 1
        Me.udPlotNr.Name = "udPlotNr"
        Me.udPlotNr.NumericUpDownControl.MinimumSize = New System.Drawing.Size(45, 0)
        Me.udPlotNr.Size = New System.Drawing.Size(45, 25)
        '
        'btnPlot
        '
        Me.btnPlot.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPlot.Name = "btnPlot"
        Me.btnPlot.Text = "Plot"
        '
        'btnClear
        '
        Me.btnClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Text = "Clear"
        '
        'btnSetup
        '
        Me.btnSetup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSetup.Name = "btnSetup"
        Me.btnSetup.Text = "Setup"
        '
        'lblRegion
        '
        Me.lblRegion.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblRegion.Name = "lblRegion"
        Me.lblRegion.Text = "ITU Region ?"
        '
        'lstSWR
        '
        Me.lstSWR.Dock = System.Windows.Forms.DockStyle.Right
        Me.lstSWR.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSWR.IntegralHeight = False
        Me.lstSWR.Location = New System.Drawing.Point(604, 25)
        Me.lstSWR.Name = "lstSWR"
        Me.lstSWR.Size = New System.Drawing.Size(180, 436)
        Me.lstSWR.TabIndex = 1
        '
        'picPlot
        '
        Me.picPlot.BackColor = System.Drawing.Color.White
        Me.picPlot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picPlot.Location = New System.Drawing.Point(0, 25)
        Me.picPlot.Name = "picPlot"
        Me.picPlot.Size = New System.Drawing.Size(604, 436)
        Me.picPlot.TabIndex = 2
        Me.picPlot.TabStop = False
        '
        'frmSWRPlotter6k
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 461)
        Me.Controls.Add(Me.picPlot)
        Me.Controls.Add(Me.lstSWR)
        Me.Controls.Add(Me.tsMain)
        Me.Name = "frmSWRPlotter6k"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "SWR Plotter"
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        CType(Me.picPlot, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents lblBand As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cboBand As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents lblPlotNr As System.Windows.Forms.ToolStripLabel
    Friend WithEvents udPlotNr As ToolStripNumericUpDown
    Friend WithEvents btnPlot As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSetup As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblRegion As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lstSWR As System.Windows.Forms.ListBox
    Friend WithEvents picPlot As System.Windows.Forms.PictureBox
End Class
