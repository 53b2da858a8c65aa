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
    Private components As System.ComponentModel.IContainer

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
        Me.rbtnYesTransparency_HAP = New System.Windows.Forms.RadioButton()
        Me.chkConvertFramerate = New System.Windows.Forms.CheckBox()
        Me.txtFramerate = New System.Windows.Forms.TextBox()
        Me.lblQuality = New System.Windows.Forms.Label()
        Me.cbQuality = New System.Windows.Forms.ComboBox()
        Me.rbtnYesTransparency_FFV1 = New System.Windows.Forms.RadioButton()
        Me.rbtnYesTransparency_PNG = New System.Windows.Forms.RadioButton()
        Me.chkResize = New System.Windows.Forms.CheckBox()
        Me.txtResize = New System.Windows.Forms.TextBox()
        Me.rbtnYesTransparency_RLE = New System.Windows.Forms.RadioButton()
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
        Me.lstStatus.Size = New System.Drawing.Size(1244, 256)
        Me.lstStatus.TabIndex = 0
        '
        'ofdOpenFile
        '
        Me.ofdOpenFile.FileName = "*.*"
        Me.ofdOpenFile.Multiselect = True
        Me.ofdOpenFile.Title = "Select one or more files to convert"
        '
        'tmrWorking
        '
        Me.tmrWorking.Interval = 1000
        '
        'btnOpenFile
        '
        Me.btnOpenFile.Location = New System.Drawing.Point(14, 291)
        Me.btnOpenFile.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnOpenFile.Name = "btnOpenFile"
        Me.btnOpenFile.Size = New System.Drawing.Size(117, 42)
        Me.btnOpenFile.TabIndex = 1
        Me.btnOpenFile.Text = "New Job..."
        Me.btnOpenFile.UseVisualStyleBackColor = True
        '
        'gbxOptions
        '
        Me.gbxOptions.Controls.Add(Me.rbtnYesTransparency_HAP)
        Me.gbxOptions.Controls.Add(Me.chkConvertFramerate)
        Me.gbxOptions.Controls.Add(Me.txtFramerate)
        Me.gbxOptions.Controls.Add(Me.lblQuality)
        Me.gbxOptions.Controls.Add(Me.cbQuality)
        Me.gbxOptions.Controls.Add(Me.rbtnYesTransparency_FFV1)
        Me.gbxOptions.Controls.Add(Me.rbtnYesTransparency_PNG)
        Me.gbxOptions.Controls.Add(Me.chkResize)
        Me.gbxOptions.Controls.Add(Me.txtResize)
        Me.gbxOptions.Controls.Add(Me.rbtnYesTransparency_RLE)
        Me.gbxOptions.Controls.Add(Me.rbtnNoTransparency)
        Me.gbxOptions.ForeColor = System.Drawing.Color.White
        Me.gbxOptions.Location = New System.Drawing.Point(160, 278)
        Me.gbxOptions.Name = "gbxOptions"
        Me.gbxOptions.Size = New System.Drawing.Size(1098, 63)
        Me.gbxOptions.TabIndex = 2
        Me.gbxOptions.TabStop = False
        Me.gbxOptions.Text = "Options"
        '
        'rbtnYesTransparency_HAP
        '
        Me.rbtnYesTransparency_HAP.AutoSize = True
        Me.rbtnYesTransparency_HAP.Location = New System.Drawing.Point(617, 24)
        Me.rbtnYesTransparency_HAP.Name = "rbtnYesTransparency_HAP"
        Me.rbtnYesTransparency_HAP.Size = New System.Drawing.Size(143, 20)
        Me.rbtnYesTransparency_HAP.TabIndex = 14
        Me.rbtnYesTransparency_HAP.Text = "Transparency (HAP)"
        Me.rbtnYesTransparency_HAP.UseVisualStyleBackColor = True
        Me.rbtnYesTransparency_HAP.Visible = False
        '
        'chkConvertFramerate
        '
        Me.chkConvertFramerate.AutoSize = True
        Me.chkConvertFramerate.Location = New System.Drawing.Point(961, 9)
        Me.chkConvertFramerate.Name = "chkConvertFramerate"
        Me.chkConvertFramerate.Size = New System.Drawing.Size(127, 20)
        Me.chkConvertFramerate.TabIndex = 13
        Me.chkConvertFramerate.Text = "Set Framerate To"
        Me.chkConvertFramerate.UseVisualStyleBackColor = True
        '
        'txtFramerate
        '
        Me.txtFramerate.Enabled = False
        Me.txtFramerate.Location = New System.Drawing.Point(961, 30)
        Me.txtFramerate.Name = "txtFramerate"
        Me.txtFramerate.Size = New System.Drawing.Size(100, 22)
        Me.txtFramerate.TabIndex = 12
        Me.txtFramerate.Text = "Keep"
        '
        'lblQuality
        '
        Me.lblQuality.AutoSize = True
        Me.lblQuality.Location = New System.Drawing.Point(784, 11)
        Me.lblQuality.Name = "lblQuality"
        Me.lblQuality.Size = New System.Drawing.Size(49, 16)
        Me.lblQuality.TabIndex = 11
        Me.lblQuality.Text = "Quality"
        '
        'cbQuality
        '
        Me.cbQuality.FormattingEnabled = True
        Me.cbQuality.Items.AddRange(New Object() {"15", "20", "25", "30", "35", "40", "45"})
        Me.cbQuality.Location = New System.Drawing.Point(787, 29)
        Me.cbQuality.Name = "cbQuality"
        Me.cbQuality.Size = New System.Drawing.Size(58, 24)
        Me.cbQuality.TabIndex = 10
        Me.cbQuality.Text = "15"
        '
        'rbtnYesTransparency_FFV1
        '
        Me.rbtnYesTransparency_FFV1.AutoSize = True
        Me.rbtnYesTransparency_FFV1.Location = New System.Drawing.Point(468, 24)
        Me.rbtnYesTransparency_FFV1.Name = "rbtnYesTransparency_FFV1"
        Me.rbtnYesTransparency_FFV1.Size = New System.Drawing.Size(148, 20)
        Me.rbtnYesTransparency_FFV1.TabIndex = 9
        Me.rbtnYesTransparency_FFV1.Text = "Transparency (FFV1)"
        Me.rbtnYesTransparency_FFV1.UseVisualStyleBackColor = True
        '
        'rbtnYesTransparency_PNG
        '
        Me.rbtnYesTransparency_PNG.AutoSize = True
        Me.rbtnYesTransparency_PNG.Location = New System.Drawing.Point(323, 24)
        Me.rbtnYesTransparency_PNG.Name = "rbtnYesTransparency_PNG"
        Me.rbtnYesTransparency_PNG.Size = New System.Drawing.Size(144, 20)
        Me.rbtnYesTransparency_PNG.TabIndex = 7
        Me.rbtnYesTransparency_PNG.Text = "Transparency (PNG)"
        Me.rbtnYesTransparency_PNG.UseVisualStyleBackColor = True
        '
        'chkResize
        '
        Me.chkResize.AutoSize = True
        Me.chkResize.Location = New System.Drawing.Point(851, 9)
        Me.chkResize.Name = "chkResize"
        Me.chkResize.Size = New System.Drawing.Size(84, 20)
        Me.chkResize.TabIndex = 6
        Me.chkResize.Text = "Resize To"
        Me.chkResize.UseVisualStyleBackColor = True
        '
        'txtResize
        '
        Me.txtResize.Enabled = False
        Me.txtResize.Location = New System.Drawing.Point(851, 30)
        Me.txtResize.Name = "txtResize"
        Me.txtResize.Size = New System.Drawing.Size(100, 22)
        Me.txtResize.TabIndex = 4
        Me.txtResize.Text = "1920x1080"
        '
        'rbtnYesTransparency_RLE
        '
        Me.rbtnYesTransparency_RLE.AutoSize = True
        Me.rbtnYesTransparency_RLE.Location = New System.Drawing.Point(181, 24)
        Me.rbtnYesTransparency_RLE.Name = "rbtnYesTransparency_RLE"
        Me.rbtnYesTransparency_RLE.Size = New System.Drawing.Size(141, 20)
        Me.rbtnYesTransparency_RLE.TabIndex = 1
        Me.rbtnYesTransparency_RLE.Text = "Transparency (RLE)"
        Me.rbtnYesTransparency_RLE.UseVisualStyleBackColor = True
        '
        'rbtnNoTransparency
        '
        Me.rbtnNoTransparency.AutoSize = True
        Me.rbtnNoTransparency.Checked = True
        Me.rbtnNoTransparency.Location = New System.Drawing.Point(10, 24)
        Me.rbtnNoTransparency.Name = "rbtnNoTransparency"
        Me.rbtnNoTransparency.Size = New System.Drawing.Size(170, 20)
        Me.rbtnNoTransparency.TabIndex = 0
        Me.rbtnNoTransparency.TabStop = True
        Me.rbtnNoTransparency.Text = "No Transparency (H.265)"
        Me.rbtnNoTransparency.UseVisualStyleBackColor = True
        '
        'fmrMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1269, 362)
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

    Friend WithEvents lstStatus As System.Windows.Forms.ListBox
    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tmrWorking As System.Windows.Forms.Timer
    Friend WithEvents btnOpenFile As System.Windows.Forms.Button
    Friend WithEvents gbxOptions As System.Windows.Forms.GroupBox
    Friend WithEvents rbtnYesTransparency_RLE As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnNoTransparency As System.Windows.Forms.RadioButton
    Friend WithEvents txtResize As System.Windows.Forms.TextBox
    Friend WithEvents chkResize As System.Windows.Forms.CheckBox
    Friend WithEvents rbtnYesTransparency_PNG As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnYesTransparency_FFV1 As System.Windows.Forms.RadioButton
    Friend WithEvents lblQuality As System.Windows.Forms.Label
    Friend WithEvents cbQuality As System.Windows.Forms.ComboBox
    Friend WithEvents chkConvertFramerate As System.Windows.Forms.CheckBox
    Friend WithEvents txtFramerate As System.Windows.Forms.TextBox
    Friend WithEvents rbtnYesTransparency_HAP As RadioButton
End Class
