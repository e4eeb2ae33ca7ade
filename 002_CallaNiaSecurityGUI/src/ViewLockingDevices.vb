''' <summary>
''' Hosts a Wiz_SelectLockingDevice1 control; Initialize must run before display to give it the
''' configuration, fill its device list and set the dongle-refresh warning, while Cancel and Next
''' both just close the form.
''' </summary>
Public Class ViewLockingDevices
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    Friend Sub Initialize(ByRef Config As Configuration)
        Wiz_SelectLockingDevice1.Configuration = Config
        Wiz_SelectLockingDevice1.RefreshList()
        Wiz_SelectLockingDevice1.TextBoxWarning.Text = My.Resources.RefreshDongleInstructions
    End Sub
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    Private Sub ButtonNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNext.Click
        Me.Close()
    End Sub
End Class
