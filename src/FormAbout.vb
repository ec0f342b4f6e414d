Partial Public Class FormAbout

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The version and the data's date follow their interface strings, so they are set after the
    ''' tagged texts.
    ''' </summary>
    Private Sub FormAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        translateControls(Me)
        lblVersion.Text = Language.getInterfaceString(IS_Version______) & " " & My.Application.Info.Version.ToString
        lblDate.Text = Language.getInterfaceString(IS_Database_Date) & " " & Language.getDataDate()
    End Sub

End Class
