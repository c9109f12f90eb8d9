<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.imgOrbPreview = New System.Windows.Forms.PictureBox
        Me.obd = New System.Windows.Forms.OpenFileDialog
        Me.lblPreview = New System.Windows.Forms.Label
        Me.cmdChangeOrb = New System.Windows.Forms.Button
        Me.cmdCloseExplorer = New System.Windows.Forms.Button
        Me.chbAutoClose = New System.Windows.Forms.CheckBox
        Me.cmdStartExplorer = New System.Windows.Forms.Button
        Me.lblAbout = New System.Windows.Forms.Label
        Me.lblMySite = New System.Windows.Forms.LinkLabel
        CType(Me.imgOrbPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgOrbPreview
        '
        Me.imgOrbPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.imgOrbPreview.Location = New System.Drawing.Point(15, 25)
        Me.imgOrbPreview.MaximumSize = New System.Drawing.Size(54, 162)
        Me.imgOrbPreview.MinimumSize = New System.Drawing.Size(54, 162)
        Me.imgOrbPreview.Name = "imgOrbPreview"
        Me.imgOrbPreview.Size = New System.Drawing.Size(54, 162)
        Me.imgOrbPreview.TabIndex = 0
        Me.imgOrbPreview.TabStop = False
        '
        'obd
        '
        Me.obd.DefaultExt = "bmp"
        Me.obd.Filter = "Bitmaps|*.bmp"
        Me.obd.Title = "Open new ORB bitmap:"
        '
        'lblPreview
        '
        Me.lblPreview.AutoSize = True
        Me.lblPreview.Location = New System.Drawing.Point(12, 9)
        Me.lblPreview.Name = "lblPreview"
        Me.lblPreview.Size = New System.Drawing.Size(74, 13)
        Me.lblPreview.TabIndex = 2
        Me.lblPreview.Text = "ORB Preview:"
        '
        'cmdChangeOrb
        '
        Me.cmdChangeOrb.Location = New System.Drawing.Point(75, 25)
        Me.cmdChangeOrb.Name = "cmdChangeOrb"
        Me.cmdChangeOrb.Size = New System.Drawing.Size(90, 37)
        Me.cmdChangeOrb.TabIndex = 3
        Me.cmdChangeOrb.Text = "Change Orb"
        Me.cmdChangeOrb.UseVisualStyleBackColor = True
        '
        'cmdCloseExplorer
        '
        Me.cmdCloseExplorer.Location = New System.Drawing.Point(75, 111)
        Me.cmdCloseExplorer.Name = "cmdCloseExplorer"
        Me.cmdCloseExplorer.Size = New System.Drawing.Size(90, 37)
        Me.cmdCloseExplorer.TabIndex = 4
        Me.cmdCloseExplorer.Text = "Close Explorer"
        Me.cmdCloseExplorer.UseVisualStyleBackColor = True
        '
        'chbAutoClose
        '
        Me.chbAutoClose.Checked = True
        Me.chbAutoClose.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chbAutoClose.Location = New System.Drawing.Point(75, 157)
        Me.chbAutoClose.Name = "chbAutoClose"
        Me.chbAutoClose.Size = New System.Drawing.Size(92, 30)
        Me.chbAutoClose.TabIndex = 5
        Me.chbAutoClose.Text = "Close explorer automatically"
        Me.chbAutoClose.UseVisualStyleBackColor = True
        '
        'cmdStartExplorer
        '
        Me.cmdStartExplorer.Location = New System.Drawing.Point(75, 68)
        Me.cmdStartExplorer.Name = "cmdStartExplorer"
        Me.cmdStartExplorer.Size = New System.Drawing.Size(90, 37)
        Me.cmdStartExplorer.TabIndex = 6
        Me.cmdStartExplorer.Text = "Start Explorer"
        Me.cmdStartExplorer.UseVisualStyleBackColor = True
        '
        'lblAbout
        '
        Me.lblAbout.Location = New System.Drawing.Point(12, 199)
        Me.lblAbout.Name = "lblAbout"
        Me.lblAbout.Size = New System.Drawing.Size(153, 13)
        Me.lblAbout.TabIndex = 7
        Me.lblAbout.Text = "Developer :  Brinolia Bramevel"
        Me.lblAbout.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMySite
        '
        Me.lblMySite.AutoSize = True
        Me.lblMySite.Location = New System.Drawing.Point(78, 214)
        Me.lblMySite.Name = "lblMySite"
        Me.lblMySite.Size = New System.Drawing.Size(85, 13)
        Me.lblMySite.TabIndex = 9
        Me.lblMySite.TabStop = True
        Me.lblMySite.Text = "www.brinolia.info"
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(177, 236)
        Me.Controls.Add(Me.lblMySite)
        Me.Controls.Add(Me.lblAbout)
        Me.Controls.Add(Me.cmdStartExplorer)
        Me.Controls.Add(Me.chbAutoClose)
        Me.Controls.Add(Me.cmdCloseExplorer)
        Me.Controls.Add(Me.cmdChangeOrb)
        Me.Controls.Add(Me.lblPreview)
        Me.Controls.Add(Me.imgOrbPreview)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Main"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Windows 7 Start Orb Changer"
        Me.TopMost = True
        CType(Me.imgOrbPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
    Friend WithEvents imgOrbPreview As System.Windows.Forms.PictureBox
    Friend WithEvents obd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblPreview As System.Windows.Forms.Label
    Friend WithEvents cmdChangeOrb As System.Windows.Forms.Button
    Friend WithEvents cmdCloseExplorer As System.Windows.Forms.Button
    Friend WithEvents chbAutoClose As System.Windows.Forms.CheckBox
    Friend WithEvents cmdStartExplorer As System.Windows.Forms.Button
    Friend WithEvents lblAbout As System.Windows.Forms.Label
    Friend WithEvents lblMySite As System.Windows.Forms.LinkLabel

End Class
