' Keeps a network status label on Form1 showing a connected or disconnected image and text.
' Startup reads the current availability once, then each availability-change event passes the new
' state, and both go through one helper.
Namespace My
    Partial Class MyApplication

        Private Sub MyApplication_NetworkAvailabilityChanged(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.Devices.NetworkAvailableEventArgs) Handles Me.NetworkAvailabilityChanged
            Me.UpdateNetworkStatus(e.IsNetworkAvailable)
        End Sub

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            ' The startup event carries no network state, so it is read here; otherwise the label
            ' stays unset until the first change.
            Me.UpdateNetworkStatus(My.Computer.Network.IsAvailable)
        End Sub

        Private Sub UpdateNetworkStatus(ByVal connected As Boolean)
            If connected Then
                Form1.NetStatusLabel.Image = Resources.ConnectedImage.ToBitmap()
                Form1.NetStatusLabel.Text = "Connected"
            Else
                Form1.NetStatusLabel.Image = Resources.DisconnectedImage.ToBitmap()
                Form1.NetStatusLabel.Text = "Disconnected"
            End If
        End Sub

    End Class
End Namespace
