<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Main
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Main))
        Me.UseScreenCheck = New System.Windows.Forms.CheckBox
        Me.FileSelectionBox = New System.Windows.Forms.TextBox
        Me.TextBoxLabel = New System.Windows.Forms.Label
        Me.ButtonApply = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonBrowse = New System.Windows.Forms.Button
        Me.Usertile = New System.Windows.Forms.PictureBox
        Me.PreviewBox = New System.Windows.Forms.PictureBox
        CType(Me.Usertile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PreviewBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UseScreenCheck
        '
        Me.UseScreenCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UseScreenCheck.AutoSize = True
        Me.UseScreenCheck.Location = New System.Drawing.Point(468, 44)
        Me.UseScreenCheck.Name = "UseScreenCheck"
        Me.UseScreenCheck.Size = New System.Drawing.Size(120, 17)
        Me.UseScreenCheck.TabIndex = 0
        Me.UseScreenCheck.Text = "Use Custom Screen"
        Me.UseScreenCheck.UseVisualStyleBackColor = True
        '
        'FileSelectionBox
        '
        Me.FileSelectionBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FileSelectionBox.Location = New System.Drawing.Point(89, 12)
        Me.FileSelectionBox.Name = "FileSelectionBox"
        Me.FileSelectionBox.Size = New System.Drawing.Size(501, 20)
        Me.FileSelectionBox.TabIndex = 1
        '
        'TextBoxLabel
        '
        Me.TextBoxLabel.AutoSize = True
        Me.TextBoxLabel.Location = New System.Drawing.Point(12, 15)
        Me.TextBoxLabel.Name = "TextBoxLabel"
        Me.TextBoxLabel.Size = New System.Drawing.Size(71, 13)
        Me.TextBoxLabel.TabIndex = 2
        Me.TextBoxLabel.Text = "Selected File:"
        '
        'ButtonApply
        '
        Me.ButtonApply.Location = New System.Drawing.Point(166, 40)
        Me.ButtonApply.Name = "ButtonApply"
        Me.ButtonApply.Size = New System.Drawing.Size(137, 23)
        Me.ButtonApply.TabIndex = 3
        Me.ButtonApply.Text = "Apply"
        Me.ButtonApply.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(317, 40)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(137, 23)
        Me.ButtonCancel.TabIndex = 4
        Me.ButtonCancel.Text = "Exit"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonBrowse
        '
        Me.ButtonBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonBrowse.Location = New System.Drawing.Point(15, 40)
        Me.ButtonBrowse.Name = "ButtonBrowse"
        Me.ButtonBrowse.Size = New System.Drawing.Size(137, 23)
        Me.ButtonBrowse.TabIndex = 5
        Me.ButtonBrowse.Text = "Browse..."
        Me.ButtonBrowse.UseVisualStyleBackColor = True
        '
        'Usertile
        '
        Me.Usertile.BackColor = System.Drawing.SystemColors.Window
        Me.Usertile.BackgroundImage = Global.Logon_Background_Changer.My.Resources.Resources.usertile
        Me.Usertile.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Usertile.Image = Global.Logon_Background_Changer.My.Resources.Resources.usertile
        Me.Usertile.Location = New System.Drawing.Point(271, 205)
        Me.Usertile.Name = "Usertile"
        Me.Usertile.Size = New System.Drawing.Size(60, 61)
        Me.Usertile.TabIndex = 7
        Me.Usertile.TabStop = False
        '
        'PreviewBox
        '
        Me.PreviewBox.ErrorImage = CType(resources.GetObject("PreviewBox.ErrorImage"), System.Drawing.Image)
        Me.PreviewBox.Image = Global.Logon_Background_Changer.My.Resources.Resources.bg
        Me.PreviewBox.Location = New System.Drawing.Point(15, 69)
        Me.PreviewBox.Name = "PreviewBox"
        Me.PreviewBox.Size = New System.Drawing.Size(573, 338)
        Me.PreviewBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PreviewBox.TabIndex = 6
        Me.PreviewBox.TabStop = False
        '
        'Form_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(602, 419)
        Me.Controls.Add(Me.Usertile)
        Me.Controls.Add(Me.PreviewBox)
        Me.Controls.Add(Me.ButtonBrowse)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonApply)
        Me.Controls.Add(Me.TextBoxLabel)
        Me.Controls.Add(Me.FileSelectionBox)
        Me.Controls.Add(Me.UseScreenCheck)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form_Main"
        Me.Text = "Logon Tweaker By Jane Doe"
        CType(Me.Usertile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PreviewBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UseScreenCheck As System.Windows.Forms.CheckBox
    Friend WithEvents FileSelectionBox As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxLabel As System.Windows.Forms.Label
    Friend WithEvents ButtonApply As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonBrowse As System.Windows.Forms.Button
    Friend WithEvents PreviewBox As System.Windows.Forms.PictureBox
    Friend WithEvents Usertile As System.Windows.Forms.PictureBox
End Class
