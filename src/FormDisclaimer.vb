Partial Public Class FormDisclaimer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub FormDisclaimer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        translateControls(Me)
    End Sub

    ''' <summary>
    ''' Agreeing is remembered, so the disclaimer is not shown at the next start.
    ''' </summary>
    Private Sub cmdAgree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAgree.Click
        Utils.saveSetting("DisclaimerShown", "1")
        DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdDisagree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisagree.Click
        Utils.deleteSetting("DisclaimerShown")
        End
    End Sub

End Class
