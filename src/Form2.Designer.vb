<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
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
        Me.AboutText = New System.Windows.Forms.Label()
        Me.OKBtn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'AboutText
        '
        Me.AboutText.Location = New System.Drawing.Point(12, 12)
        Me.AboutText.Name = "AboutText"
        Me.AboutText.Size = New System.Drawing.Size(260, 40)
        Me.AboutText.TabIndex = 0
        Me.AboutText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'OKBtn
        '
        Me.OKBtn.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKBtn.Location = New System.Drawing.Point(105, 60)
        Me.OKBtn.Name = "OKBtn"
        Me.OKBtn.Size = New System.Drawing.Size(75, 25)
        Me.OKBtn.TabIndex = 1
        Me.OKBtn.Text = "OK"
        '
        'Form2
        '
        Me.AcceptButton = Me.OKBtn
        Me.CancelButton = Me.OKBtn
        Me.ClientSize = New System.Drawing.Size(284, 97)
        Me.Controls.Add(Me.OKBtn)
        Me.Controls.Add(Me.AboutText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form2"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AboutText As System.Windows.Forms.Label
    Friend WithEvents OKBtn As System.Windows.Forms.Button

End Class
