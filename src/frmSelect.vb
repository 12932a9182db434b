Imports DirectShowLib

Public Class frmSelect

    Private Sub frmSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Items follow the order GetDevicesOfCat gives, so a list index is the device index that
        ' SetupGraph reads through camera_num.
        For Each device As DsDevice In DsDevice.GetDevicesOfCat(FilterCategory.VideoInputDevice)
            lstCamera.Items.Add(device.Name)
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' With nothing selected, OK does nothing and the dialog stays open.
        If lstCamera.SelectedIndex < 0 Then Return
        ds.camera_num = lstCamera.SelectedIndex
        Me.Close()
    End Sub

End Class
