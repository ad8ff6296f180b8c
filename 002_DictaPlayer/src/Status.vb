''' <summary>
''' Shows a waiting indicator that starts animating when the form loads.
''' </summary>
Public Class Status
    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub Status_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.RadWaitingBar1.StartWaiting()

    End Sub
End Class
