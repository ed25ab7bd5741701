''' <summary>
''' Clicking btnConfig raises the shared skype.PushedButton flag and does nothing more.
''' </summary>
Public Class frmInfo

    Private Sub btnConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConfig.Click
        skype.PushedButton = True
    End Sub

End Class
