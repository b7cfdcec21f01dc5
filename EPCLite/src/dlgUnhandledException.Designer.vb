<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgUnhandledException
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
    Me.Button1 = New System.Windows.Forms.Button()
    Me.lblSource = New System.Windows.Forms.Label()
    Me.TabControl1 = New System.Windows.Forms.TabControl()
    Me.TabPage1 = New System.Windows.Forms.TabPage()
    Me.txtMessage = New System.Windows.Forms.TextBox()
    Me.TabPage2 = New System.Windows.Forms.TabPage()
    Me.txtStackTrace = New System.Windows.Forms.TextBox()
    Me.TabPage3 = New System.Windows.Forms.TabPage()
    Me.pgTargetSite = New System.Windows.Forms.PropertyGrid()
    Me.TabPage4 = New System.Windows.Forms.TabPage()
    Me.txtData = New System.Windows.Forms.TextBox()
    Me.PictureBox1 = New System.Windows.Forms.PictureBox()
    Me.TabControl1.SuspendLayout()
    Me.TabPage1.SuspendLayout()
    Me.TabPage2.SuspendLayout()
    Me.TabPage3.SuspendLayout()
    Me.TabPage4.SuspendLayout()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'Button1
    '
    Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Button1.Location = New System.Drawing.Point(493, 294)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(75, 23)
    Me.Button1.TabIndex = 0
    Me.Button1.Text = "Close"
    Me.Button1.UseVisualStyleBackColor = True
    '
    'lblSource
    '
    Me.lblSource.AutoSize = True
    Me.lblSource.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
    Me.lblSource.Location = New System.Drawing.Point(70, 9)
    Me.lblSource.Name = "lblSource"
    Me.lblSource.Size = New System.Drawing.Size(55, 19)
    Me.lblSource.TabIndex = 1
    Me.lblSource.Text = "Label1"
    '
    'TabControl1
    '
    Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.TabControl1.Controls.Add(Me.TabPage1)
    Me.TabControl1.Controls.Add(Me.TabPage2)
    Me.TabControl1.Controls.Add(Me.TabPage3)
    Me.TabControl1.Controls.Add(Me.TabPage4)
    Me.TabControl1.Location = New System.Drawing.Point(73, 31)
    Me.TabControl1.Name = "TabControl1"
    Me.TabControl1.SelectedIndex = 0
    Me.TabControl1.Size = New System.Drawing.Size(495, 257)
    Me.TabControl1.TabIndex = 2
    '
    'TabPage1
    '
    Me.TabPage1.Controls.Add(Me.txtMessage)
    Me.TabPage1.Location = New System.Drawing.Point(4, 22)
    Me.TabPage1.Name = "TabPage1"
    Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
    Me.TabPage1.Size = New System.Drawing.Size(487, 231)
    Me.TabPage1.TabIndex = 0
    Me.TabPage1.Text = "Error Message"
    Me.TabPage1.UseVisualStyleBackColor = True
    '
    'txtMessage
    '
    Me.txtMessage.Dock = System.Windows.Forms.DockStyle.Fill
    Me.txtMessage.Location = New System.Drawing.Point(3, 3)
    Me.txtMessage.Multiline = True
    Me.txtMessage.Name = "txtMessage"
    Me.txtMessage.ReadOnly = True
    Me.txtMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.txtMessage.Size = New System.Drawing.Size(481, 225)
    Me.txtMessage.TabIndex = 0
    '
    'TabPage2
    '
    Me.TabPage2.Controls.Add(Me.txtStackTrace)
    Me.TabPage2.Location = New System.Drawing.Point(4, 22)
    Me.TabPage2.Name = "TabPage2"
    Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
    Me.TabPage2.Size = New System.Drawing.Size(487, 231)
    Me.TabPage2.TabIndex = 1
    Me.TabPage2.Text = "Stack Trace"
    Me.TabPage2.UseVisualStyleBackColor = True
    '
    'txtStackTrace
    '
    Me.txtStackTrace.Dock = System.Windows.Forms.DockStyle.Fill
    Me.txtStackTrace.Location = New System.Drawing.Point(3, 3)
    Me.txtStackTrace.Multiline = True
    Me.txtStackTrace.Name = "txtStackTrace"
    Me.txtStackTrace.ReadOnly = True
    Me.txtStackTrace.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.txtStackTrace.Size = New System.Drawing.Size(481, 225)
    Me.txtStackTrace.TabIndex = 1
    '
    'TabPage3
    '
    Me.TabPage3.Controls.Add(Me.pgTargetSite)
    Me.TabPage3.Location = New System.Drawing.Point(4, 22)
    Me.TabPage3.Name = "TabPage3"
    Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
    Me.TabPage3.Size = New System.Drawing.Size(487, 219)
    Me.TabPage3.TabIndex = 2
    Me.TabPage3.Text = "Targe Site"
    Me.TabPage3.UseVisualStyleBackColor = True
    '
    'pgTargetSite
    '
    Me.pgTargetSite.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pgTargetSite.Location = New System.Drawing.Point(3, 3)
    Me.pgTargetSite.Name = "pgTargetSite"
    Me.pgTargetSite.Size = New System.Drawing.Size(481, 213)
    Me.pgTargetSite.TabIndex = 0
    '
    'TabPage4
    '
    Me.TabPage4.Controls.Add(Me.txtData)
    Me.TabPage4.Location = New System.Drawing.Point(4, 22)
    Me.TabPage4.Name = "TabPage4"
    Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
    Me.TabPage4.Size = New System.Drawing.Size(487, 231)
    Me.TabPage4.TabIndex = 3
    Me.TabPage4.Text = "Data"
    Me.TabPage4.UseVisualStyleBackColor = True
    '
    'txtData
    '
    Me.txtData.Dock = System.Windows.Forms.DockStyle.Fill
    Me.txtData.Location = New System.Drawing.Point(3, 3)
    Me.txtData.Multiline = True
    Me.txtData.Name = "txtData"
    Me.txtData.ReadOnly = True
    Me.txtData.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.txtData.Size = New System.Drawing.Size(481, 225)
    Me.txtData.TabIndex = 2
    '
    'PictureBox1
    '
    Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
    Me.PictureBox1.Location = New System.Drawing.Point(16, 9)
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
    Me.PictureBox1.TabIndex = 3
    Me.PictureBox1.TabStop = False
    '
    'dlgUnhandledException
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(580, 329)
    Me.Controls.Add(Me.PictureBox1)
    Me.Controls.Add(Me.TabControl1)
    Me.Controls.Add(Me.lblSource)
    Me.Controls.Add(Me.Button1)
    Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
    Me.Name = "dlgUnhandledException"
    Me.Text = "Unhandled Exception"
    Me.TabControl1.ResumeLayout(False)
    Me.TabPage1.ResumeLayout(False)
    Me.TabPage1.PerformLayout()
    Me.TabPage2.ResumeLayout(False)
    Me.TabPage2.PerformLayout()
    Me.TabPage3.ResumeLayout(False)
    Me.TabPage4.ResumeLayout(False)
    Me.TabPage4.PerformLayout()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents Button1 As System.Windows.Forms.Button
  Friend WithEvents lblSource As System.Windows.Forms.Label
  Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
  Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
  Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
  Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
  Friend WithEvents pgTargetSite As System.Windows.Forms.PropertyGrid
  Friend WithEvents txtMessage As System.Windows.Forms.TextBox
  Friend WithEvents txtStackTrace As System.Windows.Forms.TextBox
  Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
  Friend WithEvents txtData As System.Windows.Forms.TextBox
  Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
