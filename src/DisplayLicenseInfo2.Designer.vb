<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DisplayLicenseInfo2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DisplayLicenseInfo2))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblAuthorizedComponents = New System.Windows.Forms.Label()
        Me.lblDatagroupId = New System.Windows.Forms.Label()
        Me.btnOpenWebsite = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblTitleAuthorizedComponents = New System.Windows.Forms.Label()
        Me.lblTitleDatagroupId = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.cbDontRemind = New System.Windows.Forms.CheckBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(44, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(484, 113)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lblAuthorizedComponents
        '
        Me.lblAuthorizedComponents.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAuthorizedComponents.Location = New System.Drawing.Point(177, 317)
        Me.lblAuthorizedComponents.Name = "lblAuthorizedComponents"
        Me.lblAuthorizedComponents.Size = New System.Drawing.Size(391, 61)
        Me.lblAuthorizedComponents.TabIndex = 16
        Me.lblAuthorizedComponents.Text = "Authorized Components:  "
        '
        'lblDatagroupId
        '
        Me.lblDatagroupId.AutoSize = True
        Me.lblDatagroupId.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatagroupId.Location = New System.Drawing.Point(177, 292)
        Me.lblDatagroupId.Name = "lblDatagroupId"
        Me.lblDatagroupId.Size = New System.Drawing.Size(155, 17)
        Me.lblDatagroupId.TabIndex = 15
        Me.lblDatagroupId.Text = "Unique Id of database: "
        '
        'btnOpenWebsite
        '
        Me.btnOpenWebsite.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.btnOpenWebsite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOpenWebsite.Location = New System.Drawing.Point(463, 415)
        Me.btnOpenWebsite.Name = "btnOpenWebsite"
        Me.btnOpenWebsite.Size = New System.Drawing.Size(105, 23)
        Me.btnOpenWebsite.TabIndex = 14
        Me.btnOpenWebsite.Text = "CONTACT US"
        Me.btnOpenWebsite.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.btnClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClose.Location = New System.Drawing.Point(12, 415)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 13
        Me.btnClose.Text = "CONTINUE"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'lblTitleAuthorizedComponents
        '
        Me.lblTitleAuthorizedComponents.AutoSize = True
        Me.lblTitleAuthorizedComponents.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleAuthorizedComponents.Location = New System.Drawing.Point(12, 316)
        Me.lblTitleAuthorizedComponents.Name = "lblTitleAuthorizedComponents"
        Me.lblTitleAuthorizedComponents.Size = New System.Drawing.Size(171, 17)
        Me.lblTitleAuthorizedComponents.TabIndex = 12
        Me.lblTitleAuthorizedComponents.Text = "Authorized Components:  "
        '
        'lblTitleDatagroupId
        '
        Me.lblTitleDatagroupId.AutoSize = True
        Me.lblTitleDatagroupId.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleDatagroupId.Location = New System.Drawing.Point(12, 292)
        Me.lblTitleDatagroupId.Name = "lblTitleDatagroupId"
        Me.lblTitleDatagroupId.Size = New System.Drawing.Size(155, 17)
        Me.lblTitleDatagroupId.TabIndex = 11
        Me.lblTitleDatagroupId.Text = "Unique Id of database: "
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(12, 386)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(556, 1)
        Me.Label1.TabIndex = 18
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Location = New System.Drawing.Point(12, 116)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(556, 1)
        Me.Label2.TabIndex = 19
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(12, 283)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(556, 1)
        Me.Label3.TabIndex = 20
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.Color.White
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.Location = New System.Drawing.Point(15, 127)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.Size = New System.Drawing.Size(553, 150)
        Me.RichTextBox1.TabIndex = 21
        Me.RichTextBox1.Text = ""
        '
        'cbDontRemind
        '
        Me.cbDontRemind.AutoSize = True
        Me.cbDontRemind.Location = New System.Drawing.Point(12, 392)
        Me.cbDontRemind.Name = "cbDontRemind"
        Me.cbDontRemind.Size = New System.Drawing.Size(155, 17)
        Me.cbDontRemind.TabIndex = 22
        Me.cbDontRemind.Text = "Dont remind me for 30 days"
        Me.cbDontRemind.UseVisualStyleBackColor = True
        '
        'DisplayLicenseInfo2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(580, 453)
        Me.ControlBox = False
        Me.Controls.Add(Me.cbDontRemind)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblAuthorizedComponents)
        Me.Controls.Add(Me.lblDatagroupId)
        Me.Controls.Add(Me.btnOpenWebsite)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblTitleAuthorizedComponents)
        Me.Controls.Add(Me.lblTitleDatagroupId)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.Name = "DisplayLicenseInfo2"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Second Opinion Professional Licence Info - Support Agreement"
        Me.TopMost = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblAuthorizedComponents As System.Windows.Forms.Label
    Friend WithEvents lblDatagroupId As System.Windows.Forms.Label
    Friend WithEvents btnOpenWebsite As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblTitleAuthorizedComponents As System.Windows.Forms.Label
    Friend WithEvents lblTitleDatagroupId As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents cbDontRemind As System.Windows.Forms.CheckBox
End Class
