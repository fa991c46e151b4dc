' An edit-panel control whose only action is to show the license dialog modally, either through
' EditProperty or by clicking the setup label, which also highlights while hovered.
Imports Laserfiche.UI

Public Class LicenseControl
    Inherits Laserfiche.UI.EditPanel.EditPanelControlBase


#Region "edit panel"
    Public Overrides Sub EditProperty()
        ShowLicenseDialog()
    End Sub

    Protected Sub ShowLicenseDialog()
        Try
            Using dialog As New LicenseDialog()
                ' The dialog result is ignored, and the panel's Value is not touched here.
                dialog.ShowDialog()
            End Using
        Catch ex As Exception
            LfMessageBox.Show(ex.Message, "Error", LfMessageBoxConfiguration.OK)
        End Try
    End Sub

#End Region




    Private Sub SetupLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetupLabel.Click
        EditProperty()
    End Sub

    Private Sub SetupLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetupLabel.MouseEnter
        ' The hover shade is darker than the resting color that MouseLeave restores.
        SetupLabel.BackColor = System.Drawing.Color.FromArgb(184, 209, 248)
    End Sub

    Private Sub SetupLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetupLabel.MouseLeave
        SetupLabel.BackColor = System.Drawing.Color.FromArgb(219, 235, 253)
    End Sub

End Class
