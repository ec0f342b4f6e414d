''' <summary>
''' The response card of one substance. FormMain makes one and reuses it for every card shown.
''' </summary>
Partial Public Class FormCard

    Private m_dataRowView As DataRowView

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Keeps the row and fills the card from it.
    ''' </summary>
    Friend WriteOnly Property dataRowView() As DataRowView
        Set(ByVal Value As DataRowView)
            m_dataRowView = Value
            updateCard()
        End Set
    End Property

    ''' <summary>
    ''' Fills the card again from the kept row, after the data language has changed.
    ''' </summary>
    Friend Sub updateCard()
        If m_dataRowView Is Nothing Then Exit Sub
        initCard(rtbCard, m_dataRowView)
    End Sub

    Friend Sub updateInterface()
        translateControls(Me)
    End Sub

    ''' <summary>
    ''' Closing the visible card only hides it, so FormMain can show it again for the next row.
    ''' </summary>
    Private Sub FormCard_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Visible Then
            e.Cancel = True
            Hide()
        End If
    End Sub

    Private Sub FormCard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        translateControls(Me)
    End Sub

End Class
