''' <summary>
''' Form subclass whose constructor just calls the base constructor and InitializeComponent.
''' </summary>
Public Class FormUtil
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

End Class
