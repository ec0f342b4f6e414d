Partial Public Class FormDisclaimer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private WithEvents txtDisclaimer As System.Windows.Forms.TextBox
    Private WithEvents cmdAgree As System.Windows.Forms.Button
    Private WithEvents cmdDisagree As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtDisclaimer = New System.Windows.Forms.TextBox
        Me.cmdAgree = New System.Windows.Forms.Button
        Me.cmdDisagree = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtDisclaimer
        '
        Me.txtDisclaimer.Location = New System.Drawing.Point(8, 8)
        Me.txtDisclaimer.Multiline = True
        Me.txtDisclaimer.Name = "txtDisclaimer"
        Me.txtDisclaimer.ReadOnly = True
        Me.txtDisclaimer.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDisclaimer.Size = New System.Drawing.Size(408, 200)
        Me.txtDisclaimer.TabIndex = 2
        Me.txtDisclaimer.Tag = "51"
        '
        'cmdAgree
        '
        Me.cmdAgree.Location = New System.Drawing.Point(184, 216)
        Me.cmdAgree.Name = "cmdAgree"
        Me.cmdAgree.Size = New System.Drawing.Size(112, 28)
        Me.cmdAgree.TabIndex = 0
        Me.cmdAgree.Tag = "52"
        Me.cmdAgree.Text = "I agree"
        '
        'cmdDisagree
        '
        Me.cmdDisagree.Location = New System.Drawing.Point(304, 216)
        Me.cmdDisagree.Name = "cmdDisagree"
        Me.cmdDisagree.Size = New System.Drawing.Size(112, 28)
        Me.cmdDisagree.TabIndex = 1
        Me.cmdDisagree.Tag = "53"
        Me.cmdDisagree.Text = "I disagree"
        '
        'FormDisclaimer
        '
        Me.AcceptButton = Me.cmdAgree
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(424, 252)
        Me.Controls.Add(Me.txtDisclaimer)
        Me.Controls.Add(Me.cmdAgree)
        Me.Controls.Add(Me.cmdDisagree)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDisclaimer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "50"
        Me.Text = "Disclaimer"
        Me.ResumeLayout(False)

    End Sub

End Class
