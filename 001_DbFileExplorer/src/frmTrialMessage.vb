''' <summary>
''' Shown modally by the log-on window when the licence check finds the trial has expired; the
''' licence engine's reason is shown under the message.
''' </summary>
Public Class frmTrialMessage

    Private Sub frmTrialMessage_Load(sender As Object, e As EventArgs) Handles Me.Load
        If regData IsNot Nothing Then lblReason.Text = regData.RegistrationComments
    End Sub

End Class
