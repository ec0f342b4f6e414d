Partial Public Class FormCard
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
    Private WithEvents rtbCard As System.Windows.Forms.RichTextBox
    Friend WithEvents lblTest As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.rtbCard = New System.Windows.Forms.RichTextBox
        Me.lblTest = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'rtbCard
        '
        Me.rtbCard.BackColor = System.Drawing.SystemColors.Window
        Me.rtbCard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbCard.Location = New System.Drawing.Point(0, 0)
        Me.rtbCard.Name = "rtbCard"
        Me.rtbCard.ReadOnly = True
        Me.rtbCard.Size = New System.Drawing.Size(520, 560)
        Me.rtbCard.TabIndex = 0
        Me.rtbCard.Text = ""
        '
        'lblTest
        '
        Me.lblTest.AutoSize = True
        Me.lblTest.Location = New System.Drawing.Point(0, 0)
        Me.lblTest.Name = "lblTest"
        Me.lblTest.TabIndex = 1
        Me.lblTest.Visible = False
        '
        'FormCard
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(520, 560)
        Me.Controls.Add(Me.lblTest)
        Me.Controls.Add(Me.rtbCard)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "FormCard"
        Me.ShowInTaskbar = False
        Me.Tag = "60"
        Me.Text = "ERIC"
        Me.ResumeLayout(False)

    End Sub

End Class
