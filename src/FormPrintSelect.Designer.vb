Partial Public Class FormPrintSelect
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
    Private WithEvents optPrintComplSubst As System.Windows.Forms.RadioButton
    Private WithEvents optPrintAllEric As System.Windows.Forms.RadioButton
    Private WithEvents optPrintAllEricSubst As System.Windows.Forms.RadioButton
    Private WithEvents optPrintSelEric As System.Windows.Forms.RadioButton
    Private WithEvents optPrintSelEricSubst As System.Windows.Forms.RadioButton
    Private WithEvents optOrderSubstance As System.Windows.Forms.RadioButton
    Private WithEvents optOrderUN As System.Windows.Forms.RadioButton
    Private WithEvents cmdPrint As System.Windows.Forms.Button
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents cmdPreview As System.Windows.Forms.Button
    Private WithEvents cmdSetup As System.Windows.Forms.Button
    Private WithEvents gbPrintOptions As System.Windows.Forms.GroupBox
    Private WithEvents gbPrintOrder As System.Windows.Forms.GroupBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.gbPrintOptions = New System.Windows.Forms.GroupBox
        Me.optPrintSelEricSubst = New System.Windows.Forms.RadioButton
        Me.optPrintSelEric = New System.Windows.Forms.RadioButton
        Me.optPrintAllEricSubst = New System.Windows.Forms.RadioButton
        Me.optPrintAllEric = New System.Windows.Forms.RadioButton
        Me.optPrintComplSubst = New System.Windows.Forms.RadioButton
        Me.gbPrintOrder = New System.Windows.Forms.GroupBox
        Me.optOrderSubstance = New System.Windows.Forms.RadioButton
        Me.optOrderUN = New System.Windows.Forms.RadioButton
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdPreview = New System.Windows.Forms.Button
        Me.cmdSetup = New System.Windows.Forms.Button
        Me.gbPrintOptions.SuspendLayout()
        Me.gbPrintOrder.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbPrintOptions
        '
        Me.gbPrintOptions.Controls.Add(Me.optPrintSelEricSubst)
        Me.gbPrintOptions.Controls.Add(Me.optPrintSelEric)
        Me.gbPrintOptions.Controls.Add(Me.optPrintAllEricSubst)
        Me.gbPrintOptions.Controls.Add(Me.optPrintAllEric)
        Me.gbPrintOptions.Controls.Add(Me.optPrintComplSubst)
        Me.gbPrintOptions.Location = New System.Drawing.Point(8, 16)
        Me.gbPrintOptions.Name = "gbPrintOptions"
        Me.gbPrintOptions.Size = New System.Drawing.Size(288, 144)
        Me.gbPrintOptions.TabIndex = 0
        Me.gbPrintOptions.TabStop = False
        Me.gbPrintOptions.Tag = "108"
        Me.gbPrintOptions.Text = "What would you like to print?"
        '
        'optPrintSelEricSubst
        '
        Me.optPrintSelEricSubst.Enabled = False
        Me.optPrintSelEricSubst.Location = New System.Drawing.Point(8, 112)
        Me.optPrintSelEricSubst.Name = "optPrintSelEricSubst"
        Me.optPrintSelEricSubst.Size = New System.Drawing.Size(275, 24)
        Me.optPrintSelEricSubst.TabIndex = 4
        Me.optPrintSelEricSubst.Tag = "109"
        Me.optPrintSelEricSubst.Text = "LandaNex per substance selected"
        '
        'optPrintSelEric
        '
        Me.optPrintSelEric.Enabled = False
        Me.optPrintSelEric.Location = New System.Drawing.Point(8, 88)
        Me.optPrintSelEric.Name = "optPrintSelEric"
        Me.optPrintSelEric.Size = New System.Drawing.Size(275, 24)
        Me.optPrintSelEric.TabIndex = 3
        Me.optPrintSelEric.Tag = "110"
        Me.optPrintSelEric.Text = "LandaNex selected"
        '
        'optPrintAllEricSubst
        '
        Me.optPrintAllEricSubst.Location = New System.Drawing.Point(8, 64)
        Me.optPrintAllEricSubst.Name = "optPrintAllEricSubst"
        Me.optPrintAllEricSubst.Size = New System.Drawing.Size(275, 24)
        Me.optPrintAllEricSubst.TabIndex = 2
        Me.optPrintAllEricSubst.Tag = "111"
        Me.optPrintAllEricSubst.Text = "All LandaNex per substance"
        '
        'optPrintAllEric
        '
        Me.optPrintAllEric.Location = New System.Drawing.Point(8, 40)
        Me.optPrintAllEric.Name = "optPrintAllEric"
        Me.optPrintAllEric.Size = New System.Drawing.Size(275, 24)
        Me.optPrintAllEric.TabIndex = 1
        Me.optPrintAllEric.Tag = "112"
        Me.optPrintAllEric.Text = "All LandaNex"
        '
        'optPrintComplSubst
        '
        Me.optPrintComplSubst.Checked = True
        Me.optPrintComplSubst.Location = New System.Drawing.Point(8, 16)
        Me.optPrintComplSubst.Name = "optPrintComplSubst"
        Me.optPrintComplSubst.Size = New System.Drawing.Size(275, 24)
        Me.optPrintComplSubst.TabIndex = 0
        Me.optPrintComplSubst.TabStop = True
        Me.optPrintComplSubst.Tag = "113"
        Me.optPrintComplSubst.Text = "Complete list of substance data"
        '
        'gbPrintOrder
        '
        Me.gbPrintOrder.Controls.Add(Me.optOrderSubstance)
        Me.gbPrintOrder.Controls.Add(Me.optOrderUN)
        Me.gbPrintOrder.Location = New System.Drawing.Point(8, 176)
        Me.gbPrintOrder.Name = "gbPrintOrder"
        Me.gbPrintOrder.Size = New System.Drawing.Size(288, 72)
        Me.gbPrintOrder.TabIndex = 1
        Me.gbPrintOrder.TabStop = False
        Me.gbPrintOrder.Tag = "105"
        Me.gbPrintOrder.Text = "Print Order"
        '
        'optOrderSubstance
        '
        Me.optOrderSubstance.Location = New System.Drawing.Point(8, 40)
        Me.optOrderSubstance.Name = "optOrderSubstance"
        Me.optOrderSubstance.Size = New System.Drawing.Size(275, 24)
        Me.optOrderSubstance.TabIndex = 6
        Me.optOrderSubstance.Tag = "106"
        Me.optOrderSubstance.Text = "Order by Substance name"
        '
        'optOrderUN
        '
        Me.optOrderUN.Checked = True
        Me.optOrderUN.Location = New System.Drawing.Point(8, 16)
        Me.optOrderUN.Name = "optOrderUN"
        Me.optOrderUN.Size = New System.Drawing.Size(275, 24)
        Me.optOrderUN.TabIndex = 5
        Me.optOrderUN.TabStop = True
        Me.optOrderUN.Tag = "107"
        Me.optOrderUN.Text = "Order by UN Number"
        '
        'cmdPrint
        '
        Me.cmdPrint.Location = New System.Drawing.Point(304, 20)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(112, 28)
        Me.cmdPrint.TabIndex = 7
        Me.cmdPrint.Tag = "115"
        Me.cmdPrint.Text = "Print"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(304, 60)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(112, 28)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Tag = "114"
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdPreview
        '
        Me.cmdPreview.Location = New System.Drawing.Point(304, 180)
        Me.cmdPreview.Name = "cmdPreview"
        Me.cmdPreview.Size = New System.Drawing.Size(112, 28)
        Me.cmdPreview.TabIndex = 9
        Me.cmdPreview.Tag = "103"
        Me.cmdPreview.Text = "Preview"
        '
        'cmdSetup
        '
        Me.cmdSetup.Location = New System.Drawing.Point(304, 220)
        Me.cmdSetup.Name = "cmdSetup"
        Me.cmdSetup.Size = New System.Drawing.Size(112, 28)
        Me.cmdSetup.TabIndex = 10
        Me.cmdSetup.Tag = "104"
        Me.cmdSetup.Text = "Setup..."
        '
        'FormPrintSelect
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(424, 259)
        Me.Controls.Add(Me.gbPrintOptions)
        Me.Controls.Add(Me.cmdSetup)
        Me.Controls.Add(Me.cmdPreview)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.gbPrintOrder)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPrintSelect"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = "102"
        Me.Text = "Print Selection"
        Me.gbPrintOptions.ResumeLayout(False)
        Me.gbPrintOrder.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
