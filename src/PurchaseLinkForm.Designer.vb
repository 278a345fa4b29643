<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PurchaseLinkForm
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
        Me.FullVersionLinkLabel = New System.Windows.Forms.LinkLabel()
        Me.InformationLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'FullVersionLinkLabel
        '
        Me.FullVersionLinkLabel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FullVersionLinkLabel.Location = New System.Drawing.Point(0, 83)
        Me.FullVersionLinkLabel.Name = "FullVersionLinkLabel"
        Me.FullVersionLinkLabel.Size = New System.Drawing.Size(235, 74)
        Me.FullVersionLinkLabel.TabIndex = 1
        Me.FullVersionLinkLabel.TabStop = True
        Me.FullVersionLinkLabel.Text = "Get Full Version"
        Me.FullVersionLinkLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'InformationLabel
        '
        Me.InformationLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.InformationLabel.Location = New System.Drawing.Point(0, 0)
        Me.InformationLabel.Name = "InformationLabel"
        Me.InformationLabel.Size = New System.Drawing.Size(235, 83)
        Me.InformationLabel.TabIndex = 2
        Me.InformationLabel.Text = "Label1"
        Me.InformationLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PurchaseLinkForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(235, 157)
        Me.Controls.Add(Me.InformationLabel)
        Me.Controls.Add(Me.FullVersionLinkLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PurchaseLinkForm"
        Me.Text = "Purchase"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FullVersionLinkLabel As System.Windows.Forms.LinkLabel
    Friend WithEvents InformationLabel As System.Windows.Forms.Label
End Class
