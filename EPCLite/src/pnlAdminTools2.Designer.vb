<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlAdminTools2
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl1 overrides dispose to clean up the component list.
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
        Dim Transition1 As DevExpress.Utils.Animation.Transition = New DevExpress.Utils.Animation.Transition()
        Dim SlideFadeTransition1 As DevExpress.Utils.Animation.SlideFadeTransition = New DevExpress.Utils.Animation.SlideFadeTransition()
        Me.SplitContainerControl1 = New DevExpress.XtraEditors.SplitContainerControl()
        Me.acc = New DevExpress.XtraBars.Navigation.AccordionControl()
        Me.TransitionManager1 = New DevExpress.Utils.Animation.TransitionManager()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl1.SuspendLayout()
        CType(Me.acc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainerControl1
        '
        Me.SplitContainerControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerControl1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerControl1.Name = "SplitContainerControl1"
        '
        'SplitContainerControl1.Panel1
        '
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.acc)
        Me.SplitContainerControl1.Panel1.Text = "Panel1"
        '
        'SplitContainerControl1.Panel2
        '
        Me.SplitContainerControl1.Panel2.Text = "Panel2"
        Me.SplitContainerControl1.Size = New System.Drawing.Size(735, 420)
        Me.SplitContainerControl1.SplitterPosition = 200
        Me.SplitContainerControl1.TabIndex = 0
        Me.SplitContainerControl1.Text = "SplitContainerControl1"
        '
        'acc
        '
        Me.acc.AllowItemSelection = True
        Me.acc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.acc.Location = New System.Drawing.Point(0, 0)
        Me.acc.Name = "acc"
        Me.acc.ScrollBarMode = DevExpress.XtraBars.Navigation.ScrollBarMode.Touch
        Me.acc.ShowFilterControl = DevExpress.XtraBars.Navigation.ShowFilterControl.Always
        Me.acc.Size = New System.Drawing.Size(200, 420)
        Me.acc.TabIndex = 1
        Me.acc.Text = "AccordionControl1"
        '
        'TransitionManager1
        '
        Transition1.Control = Me.SplitContainerControl1.Panel2
        Transition1.ShowWaitingIndicator = DevExpress.Utils.DefaultBoolean.[False]
        SlideFadeTransition1.Parameters.Background = System.Drawing.Color.Empty
        Transition1.TransitionType = SlideFadeTransition1
        Me.TransitionManager1.Transitions.Add(Transition1)
        '
        'pnlAdminTools2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainerControl1)
        Me.Name = "pnlAdminTools2"
        Me.Size = New System.Drawing.Size(735, 420)
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl1.ResumeLayout(False)
        CType(Me.acc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainerControl1 As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents TransitionManager1 As DevExpress.Utils.Animation.TransitionManager
    Friend WithEvents acc As DevExpress.XtraBars.Navigation.AccordionControl
End Class
