<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Wiz_VerifyCompanyInfo
    Inherits CallaNia.SecurityGUI.Wiz_BaseControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Wiz_VerifyCompanyInfo))
        Me.Label1 = New System.Windows.Forms.Label
        Me.LabelName = New System.Windows.Forms.Label
        Me.PanelCusCode = New System.Windows.Forms.Panel
        Me.LabelName2 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.LabelAddress2 = New System.Windows.Forms.Label
        Me.LabelAddress = New System.Windows.Forms.Label
        Me.PanelCusCode.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Name = "Label1"
        '
        'LabelName
        '
        resources.ApplyResources(Me.LabelName, "LabelName")
        Me.LabelName.Name = "LabelName"
        '
        'PanelCusCode
        '
        Me.PanelCusCode.Controls.Add(Me.LabelName2)
        Me.PanelCusCode.Controls.Add(Me.LabelName)
        resources.ApplyResources(Me.PanelCusCode, "PanelCusCode")
        Me.PanelCusCode.Name = "PanelCusCode"
        '
        'LabelName2
        '
        resources.ApplyResources(Me.LabelName2, "LabelName2")
        Me.LabelName2.Name = "LabelName2"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.LabelAddress2)
        Me.Panel1.Controls.Add(Me.LabelAddress)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'LabelAddress2
        '
        resources.ApplyResources(Me.LabelAddress2, "LabelAddress2")
        Me.LabelAddress2.Name = "LabelAddress2"
        '
        'LabelAddress
        '
        resources.ApplyResources(Me.LabelAddress, "LabelAddress")
        Me.LabelAddress.Name = "LabelAddress"
        '
        'Wiz_VerifyCompanyInfo
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelCusCode)
        Me.Controls.Add(Me.Label1)
        Me.Name = "Wiz_VerifyCompanyInfo"
        Me.PanelCusCode.ResumeLayout(False)
        Me.PanelCusCode.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelName As System.Windows.Forms.Label
    Friend WithEvents PanelCusCode As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LabelAddress As System.Windows.Forms.Label
    Friend WithEvents LabelName2 As System.Windows.Forms.Label
    Friend WithEvents LabelAddress2 As System.Windows.Forms.Label

End Class
