<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DisplayLicenceInfo
	Inherits System.Windows.Forms.Form

	'Form reemplaza a Dispose para limpiar la lista de componentes.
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

	'Requerido por el Diseñador de Windows Forms
	Private components As System.ComponentModel.IContainer

	'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
	'Se puede modificar usando el Diseñador de Windows Forms.  
	'No lo modifique con el editor de código.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.lblTitleDatagroupId = New System.Windows.Forms.Label()
        Me.lblTitleAuthorizedComponents = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnOpenWebsite = New System.Windows.Forms.Button()
        Me.lblDatagroupId = New System.Windows.Forms.Label()
        Me.lblAuthorizedComponents = New System.Windows.Forms.Label()
        Me.lblStatusMessage = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblTitleDatagroupId
        '
        Me.lblTitleDatagroupId.AutoSize = True
        Me.lblTitleDatagroupId.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleDatagroupId.Location = New System.Drawing.Point(12, 174)
        Me.lblTitleDatagroupId.Name = "lblTitleDatagroupId"
        Me.lblTitleDatagroupId.Size = New System.Drawing.Size(155, 17)
        Me.lblTitleDatagroupId.TabIndex = 2
        Me.lblTitleDatagroupId.Text = "Unique Id of database: "
        '
        'lblTitleAuthorizedComponents
        '
        Me.lblTitleAuthorizedComponents.AutoSize = True
        Me.lblTitleAuthorizedComponents.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitleAuthorizedComponents.Location = New System.Drawing.Point(12, 198)
        Me.lblTitleAuthorizedComponents.Name = "lblTitleAuthorizedComponents"
        Me.lblTitleAuthorizedComponents.Size = New System.Drawing.Size(171, 17)
        Me.lblTitleAuthorizedComponents.TabIndex = 4
        Me.lblTitleAuthorizedComponents.Text = "Authorized Components:  "
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.btnClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnClose.Location = New System.Drawing.Point(12, 264)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "CLOSE"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnOpenWebsite
        '
        Me.btnOpenWebsite.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.btnOpenWebsite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOpenWebsite.Location = New System.Drawing.Point(463, 266)
        Me.btnOpenWebsite.Name = "btnOpenWebsite"
        Me.btnOpenWebsite.Size = New System.Drawing.Size(105, 23)
        Me.btnOpenWebsite.TabIndex = 6
        Me.btnOpenWebsite.Text = "CONTACT US"
        Me.btnOpenWebsite.UseVisualStyleBackColor = False
        '
        'lblDatagroupId
        '
        Me.lblDatagroupId.AutoSize = True
        Me.lblDatagroupId.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDatagroupId.Location = New System.Drawing.Point(177, 174)
        Me.lblDatagroupId.Name = "lblDatagroupId"
        Me.lblDatagroupId.Size = New System.Drawing.Size(155, 17)
        Me.lblDatagroupId.TabIndex = 7
        Me.lblDatagroupId.Text = "Unique Id of database: "
        '
        'lblAuthorizedComponents
        '
        Me.lblAuthorizedComponents.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAuthorizedComponents.Location = New System.Drawing.Point(177, 199)
        Me.lblAuthorizedComponents.Name = "lblAuthorizedComponents"
        Me.lblAuthorizedComponents.Size = New System.Drawing.Size(391, 64)
        Me.lblAuthorizedComponents.TabIndex = 9
        Me.lblAuthorizedComponents.Text = "Authorized Components:  "
        '
        'lblStatusMessage
        '
        Me.lblStatusMessage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblStatusMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatusMessage.Location = New System.Drawing.Point(12, 9)
        Me.lblStatusMessage.Name = "lblStatusMessage"
        Me.lblStatusMessage.Size = New System.Drawing.Size(556, 150)
        Me.lblStatusMessage.TabIndex = 10
        Me.lblStatusMessage.Text = "Label1"
        '
        'DisplayLicenceInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(580, 299)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblStatusMessage)
        Me.Controls.Add(Me.lblAuthorizedComponents)
        Me.Controls.Add(Me.lblDatagroupId)
        Me.Controls.Add(Me.btnOpenWebsite)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblTitleAuthorizedComponents)
        Me.Controls.Add(Me.lblTitleDatagroupId)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DisplayLicenceInfo"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Second Opinion Professional Licence Info - Support Agreement"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTitleDatagroupId As System.Windows.Forms.Label
    Friend WithEvents lblTitleAuthorizedComponents As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnOpenWebsite As System.Windows.Forms.Button
    Friend WithEvents lblDatagroupId As System.Windows.Forms.Label
    Friend WithEvents lblAuthorizedComponents As System.Windows.Forms.Label
    Friend WithEvents lblStatusMessage As System.Windows.Forms.Label
End Class
