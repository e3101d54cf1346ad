<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
		Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
		Me.IISApacheUI = New System.Windows.Forms.CheckBox()
		Me.SelectFolderUI = New System.Windows.Forms.Button()
		Me.SelectFilesUI = New System.Windows.Forms.Button()
		Me.StopUI = New System.Windows.Forms.Button()
		Me.NotWinsUI = New System.Windows.Forms.CheckBox()
		Me.StartDTUI = New System.Windows.Forms.DateTimePicker()
		Me.EndDTUI = New System.Windows.Forms.DateTimePicker()
		Me.ResolveClient100DaysUI = New System.Windows.Forms.RadioButton()
		Me.ResolveClientUI = New System.Windows.Forms.RadioButton()
		Me.ResolveClientNotUI = New System.Windows.Forms.RadioButton()
		Me.DNSCountUI = New System.Windows.Forms.Label()
		Me.ViewDNSUI = New System.Windows.Forms.Button()
		Me.ClearDNSUI = New System.Windows.Forms.Button()
		Me.ReFilterUI = New System.Windows.Forms.Button()
		Me.ToClipUI = New System.Windows.Forms.Button()
		Me.ToFileUI = New System.Windows.Forms.Button()
		Me.ToggleViewsUI = New System.Windows.Forms.Button()
		Me.ResultUI = New System.Windows.Forms.ListView()
		Me.SearchTermsUI = New System.Windows.Forms.TextBox()
		Me.StatusUI = New System.Windows.Forms.TextBox()
		Me.AutoSizeResultsUI = New System.Windows.Forms.CheckBox()
		Me.FlowLayoutPanel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'FlowLayoutPanel1
		'
		Me.FlowLayoutPanel1.Controls.Add(Me.IISApacheUI)
		Me.FlowLayoutPanel1.Controls.Add(Me.SelectFolderUI)
		Me.FlowLayoutPanel1.Controls.Add(Me.SelectFilesUI)
		Me.FlowLayoutPanel1.Controls.Add(Me.StopUI)
		Me.FlowLayoutPanel1.Controls.Add(Me.NotWinsUI)
		Me.FlowLayoutPanel1.Controls.Add(Me.StartDTUI)
		Me.FlowLayoutPanel1.Controls.Add(Me.EndDTUI)
		Me.FlowLayoutPanel1.Controls.Add(Me.ResolveClient100DaysUI)
		Me.FlowLayoutPanel1.Controls.Add(Me.ResolveClientUI)
		Me.FlowLayoutPanel1.Controls.Add(Me.ResolveClientNotUI)
		Me.FlowLayoutPanel1.Controls.Add(Me.DNSCountUI)
		Me.FlowLayoutPanel1.Controls.Add(Me.ViewDNSUI)
		Me.FlowLayoutPanel1.Controls.Add(Me.ClearDNSUI)
		Me.FlowLayoutPanel1.Controls.Add(Me.ReFilterUI)
		Me.FlowLayoutPanel1.Controls.Add(Me.ToClipUI)
		Me.FlowLayoutPanel1.Controls.Add(Me.ToFileUI)
		Me.FlowLayoutPanel1.Controls.Add(Me.ToggleViewsUI)
		Me.FlowLayoutPanel1.Controls.Add(Me.AutoSizeResultsUI)
		Me.FlowLayoutPanel1.Location = New System.Drawing.Point(12, 12)
		Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
		Me.FlowLayoutPanel1.Size = New System.Drawing.Size(385, 115)
		Me.FlowLayoutPanel1.TabIndex = 0
		'
		'IISApacheUI
		'
		Me.IISApacheUI.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.IISApacheUI.Appearance = System.Windows.Forms.Appearance.Button
		Me.IISApacheUI.AutoSize = True
		Me.IISApacheUI.Checked = True
		Me.IISApacheUI.CheckState = System.Windows.Forms.CheckState.Checked
		Me.IISApacheUI.Location = New System.Drawing.Point(3, 3)
		Me.IISApacheUI.Name = "IISApacheUI"
		Me.IISApacheUI.Size = New System.Drawing.Size(30, 23)
		Me.IISApacheUI.TabIndex = 0
		Me.IISApacheUI.Text = "IIS"
		Me.IISApacheUI.UseVisualStyleBackColor = True
		'
		'SelectFolderUI
		'
		Me.SelectFolderUI.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.SelectFolderUI.AutoSize = True
		Me.SelectFolderUI.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.SelectFolderUI.Location = New System.Drawing.Point(39, 3)
		Me.SelectFolderUI.Name = "SelectFolderUI"
		Me.SelectFolderUI.Size = New System.Drawing.Size(85, 23)
		Me.SelectFolderUI.TabIndex = 1
		Me.SelectFolderUI.Text = "Select folder..."
		Me.SelectFolderUI.UseVisualStyleBackColor = True
		'
		'SelectFilesUI
		'
		Me.SelectFilesUI.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.SelectFilesUI.AutoSize = True
		Me.SelectFilesUI.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.SelectFilesUI.Location = New System.Drawing.Point(130, 3)
		Me.SelectFilesUI.Name = "SelectFilesUI"
		Me.SelectFilesUI.Size = New System.Drawing.Size(77, 23)
		Me.SelectFilesUI.TabIndex = 2
		Me.SelectFilesUI.Text = "Select files..."
		Me.SelectFilesUI.UseVisualStyleBackColor = True
		'
		'StopUI
		'
		Me.StopUI.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.StopUI.AutoSize = True
		Me.StopUI.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.StopUI.Location = New System.Drawing.Point(213, 3)
		Me.StopUI.Name = "StopUI"
		Me.StopUI.Size = New System.Drawing.Size(42, 23)
		Me.StopUI.TabIndex = 3
		Me.StopUI.Text = "Stop."
		Me.StopUI.UseVisualStyleBackColor = True
		'
		'NotWinsUI
		'
		Me.NotWinsUI.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.NotWinsUI.Appearance = System.Windows.Forms.Appearance.Button
		Me.NotWinsUI.AutoSize = True
		Me.NotWinsUI.Checked = True
		Me.NotWinsUI.CheckState = System.Windows.Forms.CheckState.Checked
		Me.NotWinsUI.Location = New System.Drawing.Point(261, 3)
		Me.NotWinsUI.Name = "NotWinsUI"
		Me.NotWinsUI.Size = New System.Drawing.Size(67, 23)
		Me.NotWinsUI.TabIndex = 4
		Me.NotWinsUI.Text = "NOT Wins"
		Me.NotWinsUI.UseVisualStyleBackColor = True
		'
		'StartDTUI
		'
		Me.StartDTUI.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.StartDTUI.Location = New System.Drawing.Point(3, 32)
		Me.StartDTUI.Name = "StartDTUI"
		Me.StartDTUI.Size = New System.Drawing.Size(140, 20)
		Me.StartDTUI.TabIndex = 5
		'
		'EndDTUI
		'
		Me.EndDTUI.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.EndDTUI.CustomFormat = "ddd dd/MM/yyyy HH:mm"
		Me.EndDTUI.Location = New System.Drawing.Point(149, 32)
		Me.EndDTUI.Name = "EndDTUI"
		Me.EndDTUI.Size = New System.Drawing.Size(140, 20)
		Me.EndDTUI.TabIndex = 6
		'
		'ResolveClient100DaysUI
		'
		Me.ResolveClient100DaysUI.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.ResolveClient100DaysUI.AutoSize = True
		Me.ResolveClient100DaysUI.Location = New System.Drawing.Point(3, 58)
		Me.ResolveClient100DaysUI.Name = "ResolveClient100DaysUI"
		Me.ResolveClient100DaysUI.Size = New System.Drawing.Size(118, 17)
		Me.ResolveClient100DaysUI.TabIndex = 7
		Me.ResolveClient100DaysUI.Text = "DNS C_N 100days."
		Me.ResolveClient100DaysUI.UseVisualStyleBackColor = True
		'
		'ResolveClientUI
		'
		Me.ResolveClientUI.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.ResolveClientUI.AutoSize = True
		Me.ResolveClientUI.Location = New System.Drawing.Point(127, 58)
		Me.ResolveClientUI.Name = "ResolveClientUI"
		Me.ResolveClientUI.Size = New System.Drawing.Size(75, 17)
		Me.ResolveClientUI.TabIndex = 8
		Me.ResolveClientUI.Text = "DNS C_N."
		Me.ResolveClientUI.UseVisualStyleBackColor = True
		'
		'ResolveClientNotUI
		'
		Me.ResolveClientNotUI.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.ResolveClientNotUI.AutoSize = True
		Me.ResolveClientNotUI.Checked = True
		Me.ResolveClientNotUI.Location = New System.Drawing.Point(208, 58)
		Me.ResolveClientNotUI.Name = "ResolveClientNotUI"
		Me.ResolveClientNotUI.Size = New System.Drawing.Size(86, 17)
		Me.ResolveClientNotUI.TabIndex = 9
		Me.ResolveClientNotUI.TabStop = True
		Me.ResolveClientNotUI.Text = "Do not DNS."
		Me.ResolveClientNotUI.UseVisualStyleBackColor = True
		'
		'DNSCountUI
		'
		Me.DNSCountUI.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.DNSCountUI.AutoSize = True
		Me.DNSCountUI.Location = New System.Drawing.Point(300, 60)
		Me.DNSCountUI.Name = "DNSCountUI"
		Me.DNSCountUI.Size = New System.Drawing.Size(63, 13)
		Me.DNSCountUI.TabIndex = 10
		Me.DNSCountUI.Text = "DNS count."
		'
		'ViewDNSUI
		'
		Me.ViewDNSUI.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.ViewDNSUI.AutoSize = True
		Me.ViewDNSUI.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.ViewDNSUI.Location = New System.Drawing.Point(3, 81)
		Me.ViewDNSUI.Name = "ViewDNSUI"
		Me.ViewDNSUI.Size = New System.Drawing.Size(69, 23)
		Me.ViewDNSUI.TabIndex = 11
		Me.ViewDNSUI.Text = "View DNS."
		Me.ViewDNSUI.UseVisualStyleBackColor = True
		'
		'ClearDNSUI
		'
		Me.ClearDNSUI.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.ClearDNSUI.AutoSize = True
		Me.ClearDNSUI.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.ClearDNSUI.Location = New System.Drawing.Point(78, 81)
		Me.ClearDNSUI.Name = "ClearDNSUI"
		Me.ClearDNSUI.Size = New System.Drawing.Size(70, 23)
		Me.ClearDNSUI.TabIndex = 12
		Me.ClearDNSUI.Text = "Clear DNS."
		Me.ClearDNSUI.UseVisualStyleBackColor = True
		'
		'ReFilterUI
		'
		Me.ReFilterUI.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.ReFilterUI.AutoSize = True
		Me.ReFilterUI.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.ReFilterUI.Location = New System.Drawing.Point(154, 81)
		Me.ReFilterUI.Name = "ReFilterUI"
		Me.ReFilterUI.Size = New System.Drawing.Size(56, 23)
		Me.ReFilterUI.TabIndex = 13
		Me.ReFilterUI.Text = "ReFilter."
		Me.ReFilterUI.UseVisualStyleBackColor = True
		'
		'ToClipUI
		'
		Me.ToClipUI.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.ToClipUI.AutoSize = True
		Me.ToClipUI.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.ToClipUI.Location = New System.Drawing.Point(216, 81)
		Me.ToClipUI.Name = "ToClipUI"
		Me.ToClipUI.Size = New System.Drawing.Size(37, 23)
		Me.ToClipUI.TabIndex = 14
		Me.ToClipUI.Text = "Clip."
		Me.ToClipUI.UseVisualStyleBackColor = True
		'
		'ToFileUI
		'
		Me.ToFileUI.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.ToFileUI.AutoSize = True
		Me.ToFileUI.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.ToFileUI.Location = New System.Drawing.Point(259, 81)
		Me.ToFileUI.Name = "ToFileUI"
		Me.ToFileUI.Size = New System.Drawing.Size(42, 23)
		Me.ToFileUI.TabIndex = 15
		Me.ToFileUI.Text = "File..."
		Me.ToFileUI.UseVisualStyleBackColor = True
		'
		'ToggleViewsUI
		'
		Me.ToggleViewsUI.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.ToggleViewsUI.AutoSize = True
		Me.ToggleViewsUI.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.ToggleViewsUI.Location = New System.Drawing.Point(307, 81)
		Me.ToggleViewsUI.Name = "ToggleViewsUI"
		Me.ToggleViewsUI.Size = New System.Drawing.Size(29, 23)
		Me.ToggleViewsUI.TabIndex = 16
		Me.ToggleViewsUI.Text = "👁"
		Me.ToggleViewsUI.UseVisualStyleBackColor = True
		'
		'ResultUI
		'
		Me.ResultUI.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.ResultUI.HideSelection = False
		Me.ResultUI.Location = New System.Drawing.Point(12, 133)
		Me.ResultUI.Name = "ResultUI"
		Me.ResultUI.Size = New System.Drawing.Size(1160, 316)
		Me.ResultUI.TabIndex = 3
		Me.ResultUI.UseCompatibleStateImageBehavior = False
		'
		'SearchTermsUI
		'
		Me.SearchTermsUI.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.SearchTermsUI.Location = New System.Drawing.Point(403, 12)
		Me.SearchTermsUI.Multiline = True
		Me.SearchTermsUI.Name = "SearchTermsUI"
		Me.SearchTermsUI.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.SearchTermsUI.Size = New System.Drawing.Size(361, 115)
		Me.SearchTermsUI.TabIndex = 1
		Me.SearchTermsUI.WordWrap = False
		'
		'StatusUI
		'
		Me.StatusUI.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.StatusUI.Location = New System.Drawing.Point(770, 12)
		Me.StatusUI.Multiline = True
		Me.StatusUI.Name = "StatusUI"
		Me.StatusUI.ReadOnly = True
		Me.StatusUI.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.StatusUI.Size = New System.Drawing.Size(402, 115)
		Me.StatusUI.TabIndex = 2
		'
		'AutoSizeResultsUI
		'
		Me.AutoSizeResultsUI.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.AutoSizeResultsUI.Appearance = System.Windows.Forms.Appearance.Button
		Me.AutoSizeResultsUI.AutoSize = True
		Me.AutoSizeResultsUI.Checked = True
		Me.AutoSizeResultsUI.CheckState = System.Windows.Forms.CheckState.Checked
		Me.AutoSizeResultsUI.Location = New System.Drawing.Point(342, 81)
		Me.AutoSizeResultsUI.Name = "AutoSizeResultsUI"
		Me.AutoSizeResultsUI.Size = New System.Drawing.Size(28, 23)
		Me.AutoSizeResultsUI.TabIndex = 17
		Me.AutoSizeResultsUI.Text = "↔"
		Me.AutoSizeResultsUI.UseVisualStyleBackColor = True
		'
		'Form1
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(1184, 461)
		Me.Controls.Add(Me.StatusUI)
		Me.Controls.Add(Me.FlowLayoutPanel1)
		Me.Controls.Add(Me.SearchTermsUI)
		Me.Controls.Add(Me.ResultUI)
		Me.Name = "Form1"
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.Text = "Form1"
		Me.FlowLayoutPanel1.ResumeLayout(False)
		Me.FlowLayoutPanel1.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

	Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
	Friend WithEvents SelectFolderUI As Button
	Friend WithEvents SelectFilesUI As Button
	Friend WithEvents StartDTUI As DateTimePicker
	Friend WithEvents EndDTUI As DateTimePicker
	Friend WithEvents ResultUI As ListView
	Friend WithEvents ReFilterUI As Button
	Friend WithEvents SearchTermsUI As TextBox
	Friend WithEvents StatusUI As TextBox
	Friend WithEvents ToClipUI As Button
	Friend WithEvents NotWinsUI As CheckBox
	Friend WithEvents ToFileUI As Button
	Friend WithEvents ResolveClient100DaysUI As RadioButton
	Friend WithEvents ResolveClientUI As RadioButton
	Friend WithEvents ResolveClientNotUI As RadioButton
	Friend WithEvents StopUI As Button
	Friend WithEvents ClearDNSUI As Button
	Friend WithEvents ViewDNSUI As Button
	Friend WithEvents ToggleViewsUI As Button
	Friend WithEvents IISApacheUI As CheckBox
	Friend WithEvents DNSCountUI As Label
	Friend WithEvents AutoSizeResultsUI As CheckBox
End Class
