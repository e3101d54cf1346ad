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
    Private Wait As New Label
    Private Pause As New CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TC_Pages = New System.Windows.Forms.TabControl()
        Me.SuspendLayout()
        '
        'TC_Pages
        '
        Me.TC_Pages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TC_Pages.Location = New System.Drawing.Point(0, 0)
        Me.TC_Pages.Name = "TC_Pages"
        Me.TC_Pages.SelectedIndex = 0
        Me.TC_Pages.Size = New System.Drawing.Size(384, 361)
        Me.TC_Pages.TabIndex = 0
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 361)
        Me.Controls.Add(Me.TC_Pages)
        Me.Name = "Form1"
        Me.Text = "hChanger"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TC_Pages As TabControl
End Class
