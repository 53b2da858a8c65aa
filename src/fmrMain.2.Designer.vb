<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fmrMain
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fmrMain))
        Me.lstStatus = New System.Windows.Forms.ListBox()
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.tmrWorking = New System.Windows.Forms.Timer(Me.components)
        Me.btnOpenFile = New System.Windows.Forms.Button()
        Me.gbxOptions = New System.Windows.Forms.GroupBox()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.txtResize = New System.Windows.Forms.TextBox()
        Me.lblNoTransparency = New System.Windows.Forms.Label()
        Me.lblTransparency = New System.Windows.Forms.Label()
        Me.rbtnYesTransparency = New System.Windows.Forms.RadioButton()
        Me.rbtnNoTransparency = New System.Windows.Forms.RadioButton()
        Me.gbxOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstStatus
        '
        Me.lstStatus.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.lstStatus.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstStatus.ForeColor = System.Drawing.Color.White
        Me.lstStatus.FormattingEnabled = True
        Me.lstStatus.ItemHeight = 14
        Me.lstStatus.Location = New System.Drawing.Point(14, 15)
        Me.lstStatus.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lstStatus.Name = "lstStatus"
        Me.lstStatus.Size = New System.Drawing.Size(1091, 256)
        Me.lstStatus.TabIndex = 0
        '
        'ofdOpenFile
        '
        Me.ofdOpenFile.FileName = "*.*"
        '
        'tmrWorking
        '
        Me.tmrWorking.Interval = 1000
        '
        'btnOpenFile
        '
        Me.btnOpenFile.Location = New System.Drawing.Point(137, 301)
        Me.btnOpenFile.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnOpenFile.Name = "btnOpenFile"
        Me.btnOpenFile.Size = New System.Drawing.Size(117, 42)
        Me.btnOpenFile.TabIndex = 1
        Me.btnOpenFile.Text = "New Job..."
        Me.btnOpenFile.UseVisualStyleBackColor = True
        '
        'gbxOptions
        '
        Me.gbxOptions.Controls.Add(Me.lblSize)
        Me.gbxOptions.Controls.Add(Me.txtResize)
        Me.gbxOptions.Controls.Add(Me.lblNoTransparency)
        Me.gbxOptions.Controls.Add(Me.lblTransparency)
        Me.gbxOptions.Controls.Add(Me.rbtnYesTransparency)
        Me.gbxOptions.Controls.Add(Me.rbtnNoTransparency)
        Me.gbxOptions.ForeColor = System.Drawing.Color.White
        Me.gbxOptions.Location = New System.Drawing.Point(492, 278)
        Me.gbxOptions.Name = "gbxOptions"
        Me.gbxOptions.Size = New System.Drawing.Size(613, 80)
        Me.gbxOptions.TabIndex = 2
        Me.gbxOptions.TabStop = False
        Me.gbxOptions.Text = "Options"
        '
        'lblSize
        '
        Me.lblSize.AutoSize = True
        Me.lblSize.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSize.Location = New System.Drawing.Point(521, 49)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(66, 16)
        Me.lblSize.TabIndex = 5
        Me.lblSize.Text = "Resize To"
        '
        'txtResize
        '
        Me.txtResize.Location = New System.Drawing.Point(487, 26)
        Me.txtResize.Name = "txtResize"
        Me.txtResize.Size = New System.Drawing.Size(100, 22)
        Me.txtResize.TabIndex = 4
        Me.txtResize.Text = "1920x1080"
        '
        'lblNoTransparency
        '
        Me.lblNoTransparency.AutoSize = True
        Me.lblNoTransparency.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoTransparency.Location = New System.Drawing.Point(28, 47)
        Me.lblNoTransparency.Name = "lblNoTransparency"
        Me.lblNoTransparency.Size = New System.Drawing.Size(198, 16)
        Me.lblNoTransparency.TabIndex = 3
        Me.lblNoTransparency.Text = "H.265 Encoded RGB Colorspace"
        '
        'lblTransparency
        '
        Me.lblTransparency.AutoSize = True
        Me.lblTransparency.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTransparency.Location = New System.Drawing.Point(244, 49)
        Me.lblTransparency.Name = "lblTransparency"
        Me.lblTransparency.Size = New System.Drawing.Size(198, 16)
        Me.lblTransparency.TabIndex = 2
        Me.lblTransparency.Text = "RLE Encoded RGBA Colorspace"
        '
        'rbtnYesTransparency
        '
        Me.rbtnYesTransparency.AutoSize = True
        Me.rbtnYesTransparency.Location = New System.Drawing.Point(226, 26)
        Me.rbtnYesTransparency.Name = "rbtnYesTransparency"
        Me.rbtnYesTransparency.Size = New System.Drawing.Size(104, 20)
        Me.rbtnYesTransparency.TabIndex = 1
        Me.rbtnYesTransparency.Text = "Transparency"
        Me.rbtnYesTransparency.UseVisualStyleBackColor = True
        '
        'rbtnNoTransparency
        '
        Me.rbtnNoTransparency.AutoSize = True
        Me.rbtnNoTransparency.Checked = True
        Me.rbtnNoTransparency.Location = New System.Drawing.Point(10, 24)
        Me.rbtnNoTransparency.Name = "rbtnNoTransparency"
        Me.rbtnNoTransparency.Size = New System.Drawing.Size(124, 20)
        Me.rbtnNoTransparency.TabIndex = 0
        Me.rbtnNoTransparency.TabStop = True
        Me.rbtnNoTransparency.Text = "No Transparency"
        Me.rbtnNoTransparency.UseVisualStyleBackColor = True
        '
        'fmrMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1134, 391)
        Me.Controls.Add(Me.gbxOptions)
        Me.Controls.Add(Me.btnOpenFile)
        Me.Controls.Add(Me.lstStatus)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.Name = "fmrMain"
        Me.Text = "FFMPEG Convert"
        Me.gbxOptions.ResumeLayout(False)
        Me.gbxOptions.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblTransparency As Label
    Friend WithEvents rbtnYesTransparency As RadioButton
    Friend WithEvents lblNoTransparency As Label
    Friend WithEvents lblSize As Label
End Class
