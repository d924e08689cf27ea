Partial Class EndUser_Window
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents SetupHelp As System.Windows.Forms.Button
	Public WithEvents LoadSetup As System.Windows.Forms.Button
	Public WithEvents SaveSetup As System.Windows.Forms.Button
	Public WithEvents SetupButton As System.Windows.Forms.Button
	Public WithEvents SetupChannels As System.Windows.Forms.Button
	Public WithEvents StartStopButton As System.Windows.Forms.Button
	Public WithEvents SetupFrame As System.Windows.Forms.GroupBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.SetupHelp = New System.Windows.Forms.Button
        Me.LoadSetup = New System.Windows.Forms.Button
        Me.SaveSetup = New System.Windows.Forms.Button
        Me.SetupButton = New System.Windows.Forms.Button
        Me.SetupChannels = New System.Windows.Forms.Button
        Me.StartStopButton = New System.Windows.Forms.Button
        Me.SetupFrame = New System.Windows.Forms.GroupBox
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'SetupHelp
        '
        Me.SetupHelp.BackColor = System.Drawing.SystemColors.Control
        Me.SetupHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.SetupHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SetupHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SetupHelp.Location = New System.Drawing.Point(141, 23)
        Me.SetupHelp.Name = "SetupHelp"
        Me.SetupHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SetupHelp.Size = New System.Drawing.Size(117, 37)
        Me.SetupHelp.TabIndex = 6
        Me.SetupHelp.Text = "Help"
        Me.SetupHelp.UseVisualStyleBackColor = False
        '
        'LoadSetup
        '
        Me.LoadSetup.BackColor = System.Drawing.SystemColors.Control
        Me.LoadSetup.Cursor = System.Windows.Forms.Cursors.Default
        Me.LoadSetup.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LoadSetup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LoadSetup.Location = New System.Drawing.Point(538, 23)
        Me.LoadSetup.Name = "LoadSetup"
        Me.LoadSetup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LoadSetup.Size = New System.Drawing.Size(116, 37)
        Me.LoadSetup.TabIndex = 5
        Me.LoadSetup.Text = "Load"
        Me.LoadSetup.UseVisualStyleBackColor = False
        '
        'SaveSetup
        '
        Me.SaveSetup.BackColor = System.Drawing.SystemColors.Control
        Me.SaveSetup.Cursor = System.Windows.Forms.Cursors.Default
        Me.SaveSetup.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SaveSetup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SaveSetup.Location = New System.Drawing.Point(653, 23)
        Me.SaveSetup.Name = "SaveSetup"
        Me.SaveSetup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SaveSetup.Size = New System.Drawing.Size(117, 37)
        Me.SaveSetup.TabIndex = 4
        Me.SaveSetup.Text = "Save"
        Me.SaveSetup.UseVisualStyleBackColor = False
        '
        'SetupButton
        '
        Me.SetupButton.BackColor = System.Drawing.SystemColors.Control
        Me.SetupButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.SetupButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SetupButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SetupButton.Location = New System.Drawing.Point(307, 23)
        Me.SetupButton.Name = "SetupButton"
        Me.SetupButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SetupButton.Size = New System.Drawing.Size(117, 37)
        Me.SetupButton.TabIndex = 3
        Me.SetupButton.Text = "Setup"
        Me.SetupButton.UseVisualStyleBackColor = False
        '
        'SetupChannels
        '
        Me.SetupChannels.BackColor = System.Drawing.SystemColors.Control
        Me.SetupChannels.Cursor = System.Windows.Forms.Cursors.Default
        Me.SetupChannels.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SetupChannels.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SetupChannels.Location = New System.Drawing.Point(422, 23)
        Me.SetupChannels.Name = "SetupChannels"
        Me.SetupChannels.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SetupChannels.Size = New System.Drawing.Size(117, 37)
        Me.SetupChannels.TabIndex = 1
        Me.SetupChannels.Text = "Channels"
        Me.SetupChannels.UseVisualStyleBackColor = False
        '
        'StartStopButton
        '
        Me.StartStopButton.BackColor = System.Drawing.SystemColors.Control
        Me.StartStopButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.StartStopButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartStopButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.StartStopButton.Location = New System.Drawing.Point(26, 23)
        Me.StartStopButton.Name = "StartStopButton"
        Me.StartStopButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartStopButton.Size = New System.Drawing.Size(116, 37)
        Me.StartStopButton.TabIndex = 0
        Me.StartStopButton.Text = "Start"
        Me.StartStopButton.UseVisualStyleBackColor = False
        '
        'SetupFrame
        '
        Me.SetupFrame.BackColor = System.Drawing.SystemColors.Control
        Me.SetupFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SetupFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SetupFrame.Location = New System.Drawing.Point(294, 0)
        Me.SetupFrame.Name = "SetupFrame"
        Me.SetupFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SetupFrame.Size = New System.Drawing.Size(488, 72)
        Me.SetupFrame.TabIndex = 7
        Me.SetupFrame.TabStop = False
        Me.SetupFrame.Text = "Setup"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(13, 0)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(257, 72)
        Me.Frame1.TabIndex = 8
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Control"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(166, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(2, 2)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Label1"
        '
        'EndUser_Window
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 19)
        Me.ClientSize = New System.Drawing.Size(802, 82)
        Me.Controls.Add(Me.SetupHelp)
        Me.Controls.Add(Me.LoadSetup)
        Me.Controls.Add(Me.SaveSetup)
        Me.Controls.Add(Me.SetupButton)
        Me.Controls.Add(Me.SetupChannels)
        Me.Controls.Add(Me.StartStopButton)
        Me.Controls.Add(Me.SetupFrame)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Location = New System.Drawing.Point(74, 376)
        Me.Name = "EndUser_Window"
        Me.Text = "elvoBex To Excel Control Panel"
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
