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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.PlayBtn = New System.Windows.Forms.Button()
        Me.SettingsBtn = New System.Windows.Forms.Button()
        Me.ModManBtn = New System.Windows.Forms.Button()
        Me.HelpBtn = New System.Windows.Forms.Button()
        Me.AboutBtn = New System.Windows.Forms.Button()
        Me.ExitBtn = New System.Windows.Forms.Button()
        Me.CopyrightText = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'PlayBtn
        '
        Me.PlayBtn.BackColor = System.Drawing.Color.Transparent
        Me.PlayBtn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PlayBtn.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.PlayBtn.FlatAppearance.BorderSize = 0
        Me.PlayBtn.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.PlayBtn.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.PlayBtn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PlayBtn.Font = New System.Drawing.Font("Georgia", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.PlayBtn.ForeColor = System.Drawing.Color.White
        Me.PlayBtn.Image = Global.up_launcher.My.Resources.Resources.aoe_btn_normal
        Me.PlayBtn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.PlayBtn.Location = New System.Drawing.Point(250, 430)
        Me.PlayBtn.Margin = New System.Windows.Forms.Padding(4)
        Me.PlayBtn.Name = "PlayBtn"
        Me.PlayBtn.Size = New System.Drawing.Size(149, 59)
        Me.PlayBtn.TabIndex = 1
        Me.PlayBtn.Text = "           Play"
        Me.PlayBtn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.PlayBtn.UseCompatibleTextRendering = True
        Me.PlayBtn.UseVisualStyleBackColor = False
        '
        'SettingsBtn
        '
        Me.SettingsBtn.BackColor = System.Drawing.Color.Transparent
        Me.SettingsBtn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.SettingsBtn.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.SettingsBtn.FlatAppearance.BorderSize = 0
        Me.SettingsBtn.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.SettingsBtn.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.SettingsBtn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SettingsBtn.Font = New System.Drawing.Font("Georgia", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.SettingsBtn.ForeColor = System.Drawing.Color.White
        Me.SettingsBtn.Image = Global.up_launcher.My.Resources.Resources.aoe_btn_normal
        Me.SettingsBtn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SettingsBtn.Location = New System.Drawing.Point(250, 504)
        Me.SettingsBtn.Margin = New System.Windows.Forms.Padding(4)
        Me.SettingsBtn.Name = "SettingsBtn"
        Me.SettingsBtn.Size = New System.Drawing.Size(186, 59)
        Me.SettingsBtn.TabIndex = 2
        Me.SettingsBtn.Text = "           Settings"
        Me.SettingsBtn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SettingsBtn.UseCompatibleTextRendering = True
        Me.SettingsBtn.UseVisualStyleBackColor = False
        '
        'ModManBtn
        '
        Me.ModManBtn.BackColor = System.Drawing.Color.Transparent
        Me.ModManBtn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ModManBtn.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ModManBtn.FlatAppearance.BorderSize = 0
        Me.ModManBtn.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ModManBtn.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ModManBtn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ModManBtn.Font = New System.Drawing.Font("Georgia", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ModManBtn.ForeColor = System.Drawing.Color.White
        Me.ModManBtn.Image = Global.up_launcher.My.Resources.Resources.aoe_btn_normal
        Me.ModManBtn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ModManBtn.Location = New System.Drawing.Point(250, 578)
        Me.ModManBtn.Margin = New System.Windows.Forms.Padding(4)
        Me.ModManBtn.Name = "ModManBtn"
        Me.ModManBtn.Size = New System.Drawing.Size(240, 59)
        Me.ModManBtn.TabIndex = 3
        Me.ModManBtn.Text = "           Mod Manager"
        Me.ModManBtn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ModManBtn.UseCompatibleTextRendering = True
        Me.ModManBtn.UseVisualStyleBackColor = False
        '
        'HelpBtn
        '
        Me.HelpBtn.BackColor = System.Drawing.Color.Transparent
        Me.HelpBtn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.HelpBtn.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.HelpBtn.FlatAppearance.BorderSize = 0
        Me.HelpBtn.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.HelpBtn.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.HelpBtn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.HelpBtn.Font = New System.Drawing.Font("Georgia", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.HelpBtn.ForeColor = System.Drawing.Color.White
        Me.HelpBtn.Image = Global.up_launcher.My.Resources.Resources.aoe_btn_normal
        Me.HelpBtn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.HelpBtn.Location = New System.Drawing.Point(615, 430)
        Me.HelpBtn.Margin = New System.Windows.Forms.Padding(4)
        Me.HelpBtn.Name = "HelpBtn"
        Me.HelpBtn.Size = New System.Drawing.Size(154, 59)
        Me.HelpBtn.TabIndex = 6
        Me.HelpBtn.Text = "           Help"
        Me.HelpBtn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.HelpBtn.UseCompatibleTextRendering = True
        Me.HelpBtn.UseVisualStyleBackColor = False
        '
        'AboutBtn
        '
        Me.AboutBtn.BackColor = System.Drawing.Color.Transparent
        Me.AboutBtn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.AboutBtn.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.AboutBtn.FlatAppearance.BorderSize = 0
        Me.AboutBtn.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.AboutBtn.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.AboutBtn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AboutBtn.Font = New System.Drawing.Font("Georgia", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.AboutBtn.ForeColor = System.Drawing.Color.White
        Me.AboutBtn.Image = Global.up_launcher.My.Resources.Resources.aoe_btn_normal
        Me.AboutBtn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.AboutBtn.Location = New System.Drawing.Point(615, 504)
        Me.AboutBtn.Margin = New System.Windows.Forms.Padding(4)
        Me.AboutBtn.Name = "AboutBtn"
        Me.AboutBtn.Size = New System.Drawing.Size(154, 59)
        Me.AboutBtn.TabIndex = 7
        Me.AboutBtn.Text = "           About"
        Me.AboutBtn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.AboutBtn.UseCompatibleTextRendering = True
        Me.AboutBtn.UseVisualStyleBackColor = False
        '
        'ExitBtn
        '
        Me.ExitBtn.BackColor = System.Drawing.Color.Transparent
        Me.ExitBtn.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ExitBtn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ExitBtn.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ExitBtn.FlatAppearance.BorderSize = 0
        Me.ExitBtn.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.ExitBtn.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.ExitBtn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ExitBtn.Font = New System.Drawing.Font("Georgia", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ExitBtn.ForeColor = System.Drawing.Color.White
        Me.ExitBtn.Image = Global.up_launcher.My.Resources.Resources.aoe_btn_normal
        Me.ExitBtn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ExitBtn.Location = New System.Drawing.Point(615, 578)
        Me.ExitBtn.Margin = New System.Windows.Forms.Padding(4)
        Me.ExitBtn.Name = "ExitBtn"
        Me.ExitBtn.Size = New System.Drawing.Size(154, 59)
        Me.ExitBtn.TabIndex = 8
        Me.ExitBtn.Text = "           Exit"
        Me.ExitBtn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ExitBtn.UseCompatibleTextRendering = True
        Me.ExitBtn.UseVisualStyleBackColor = False
        '
        'CopyrightText
        '
        Me.CopyrightText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CopyrightText.BackColor = System.Drawing.Color.Transparent
        Me.CopyrightText.CausesValidation = False
        Me.CopyrightText.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CopyrightText.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.CopyrightText.ForeColor = System.Drawing.Color.Gainsboro
        Me.CopyrightText.Location = New System.Drawing.Point(4, 699)
        Me.CopyrightText.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.CopyrightText.Name = "CopyrightText"
        Me.CopyrightText.Size = New System.Drawing.Size(1018, 51)
        Me.CopyrightText.TabIndex = 9
        Me.CopyrightText.Text = "Age of Empires® Expansion: The Rise of Rome. Version 1.2 (Release 3) - Unofficial " & _
    "Patch." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "© & ℗ 1997-1998 Microsoft Corporation. All rights reserved."
        Me.CopyrightText.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.CopyrightText.UseMnemonic = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackgroundImage = Global.up_launcher.My.Resources.Resources.background
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.ExitBtn
        Me.ClientSize = New System.Drawing.Size(1025, 750)
        Me.ControlBox = False
        Me.Controls.Add(Me.CopyrightText)
        Me.Controls.Add(Me.ExitBtn)
        Me.Controls.Add(Me.AboutBtn)
        Me.Controls.Add(Me.HelpBtn)
        Me.Controls.Add(Me.ModManBtn)
        Me.Controls.Add(Me.SettingsBtn)
        Me.Controls.Add(Me.PlayBtn)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Age of Empires HD Launcher"
        Me.TransparencyKey = System.Drawing.Color.Magenta
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PlayBtn As System.Windows.Forms.Button
    Friend WithEvents SettingsBtn As System.Windows.Forms.Button
    Friend WithEvents ModManBtn As System.Windows.Forms.Button
    Friend WithEvents HelpBtn As System.Windows.Forms.Button
    Friend WithEvents AboutBtn As System.Windows.Forms.Button
    Friend WithEvents ExitBtn As System.Windows.Forms.Button
    Friend WithEvents CopyrightText As System.Windows.Forms.Label

End Class
