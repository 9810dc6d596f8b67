''' <summary>
''' Asks for a reader's new IP address, gateway and subnet mask. OK hands them to the caller in
''' g_input as address, "G", gateway, "S", subnet mask; Cancel leaves g_input as the caller set it
''' (empty).
''' </summary>
Public Class FrmInput
    Private Sub ButOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButOK.Click
        If Trim(TxtIP.Text) = "" Then
            MsgBox("IP Address cannot be blank", MsgBoxStyle.Critical)
            TxtIP.Focus()
            Exit Sub
        End If

        If Trim(TxtGateway.Text) = "" Then
            MsgBox("Gateway cannot be blank", MsgBoxStyle.Critical)
            TxtGateway.Focus()
            Exit Sub
        End If

        If Trim(TxtSubnetMask.Text) = "" Then
            MsgBox("Subnet Mask cannot be blank", MsgBoxStyle.Critical)
            TxtSubnetMask.Focus()
            Exit Sub
        End If

        g_input = Trim(TxtIP.Text) & "G" & Trim(TxtGateway.Text) & "S" & Trim(TxtSubnetMask.Text)
        Me.Close()
    End Sub

    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButCancel.Click
        Me.Close()
    End Sub
End Class
