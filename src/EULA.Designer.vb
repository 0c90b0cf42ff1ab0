<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EULA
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
        Me.txtEULA = New System.Windows.Forms.TextBox
        Me.cmdAgree = New System.Windows.Forms.Button
        Me.cmdDisagree = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtEULA
        '
        Me.txtEULA.Location = New System.Drawing.Point(12, 12)
        Me.txtEULA.Multiline = True
        Me.txtEULA.Name = "txtEULA"
        Me.txtEULA.ReadOnly = True
        Me.txtEULA.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtEULA.Size = New System.Drawing.Size(390, 236)
        Me.txtEULA.TabIndex = 2
        Me.txtEULA.Text = "End-User License Agreement" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "TranscriptiScan is provided as is, without warranty of any kind. You use it at your own risk. " & _
            "Files that you delete with it are removed permanently, and the authors are not liable for any loss of data. " & _
            "Not every match is a malicious file, and this program does not take the place of an anti-virus." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
            "Press I Agree to accept these terms and use the program, or I Disagree to quit."
        '
        'cmdAgree
        '
        Me.cmdAgree.Location = New System.Drawing.Point(246, 256)
        Me.cmdAgree.Name = "cmdAgree"
        Me.cmdAgree.Size = New System.Drawing.Size(75, 23)
        Me.cmdAgree.TabIndex = 0
        Me.cmdAgree.Text = "I Agree"
        Me.cmdAgree.UseVisualStyleBackColor = True
        '
        'cmdDisagree
        '
        Me.cmdDisagree.Location = New System.Drawing.Point(327, 256)
        Me.cmdDisagree.Name = "cmdDisagree"
        Me.cmdDisagree.Size = New System.Drawing.Size(75, 23)
        Me.cmdDisagree.TabIndex = 1
        Me.cmdDisagree.Text = "I Disagree"
        Me.cmdDisagree.UseVisualStyleBackColor = True
        '
        'EULA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(414, 291)
        Me.Controls.Add(Me.cmdDisagree)
        Me.Controls.Add(Me.cmdAgree)
        Me.Controls.Add(Me.txtEULA)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EULA"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TranscriptiScan License Agreement"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtEULA As System.Windows.Forms.TextBox
    Friend WithEvents cmdAgree As System.Windows.Forms.Button
    Friend WithEvents cmdDisagree As System.Windows.Forms.Button
End Class
