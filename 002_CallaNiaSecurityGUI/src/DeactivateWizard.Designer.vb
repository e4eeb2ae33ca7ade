<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DeactivateWizard
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DeactivateWizard))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ButtonNext = New System.Windows.Forms.Button()
        Me.ButtonBack = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.PanelBottomButtons = New System.Windows.Forms.Panel()
        Me.PanelCancelButton = New System.Windows.Forms.Panel()
        Me.PanelNextButton = New System.Windows.Forms.Panel()
        Me.PanelBackButton = New System.Windows.Forms.Panel()
        Me.PanelBottomButtons.SuspendLayout()
        Me.PanelCancelButton.SuspendLayout()
        Me.PanelNextButton.SuspendLayout()
        Me.PanelBackButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'ButtonNext
        '
        resources.ApplyResources(Me.ButtonNext, "ButtonNext")
        Me.ButtonNext.Name = "ButtonNext"
        Me.ButtonNext.UseVisualStyleBackColor = True
        '
        'ButtonBack
        '
        resources.ApplyResources(Me.ButtonBack, "ButtonBack")
        Me.ButtonBack.Name = "ButtonBack"
        Me.ButtonBack.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        resources.ApplyResources(Me.ButtonCancel, "ButtonCancel")
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'PanelBottomButtons
        '
        Me.PanelBottomButtons.Controls.Add(Me.PanelBackButton)
        Me.PanelBottomButtons.Controls.Add(Me.PanelNextButton)
        Me.PanelBottomButtons.Controls.Add(Me.PanelCancelButton)
        resources.ApplyResources(Me.PanelBottomButtons, "PanelBottomButtons")
        Me.PanelBottomButtons.Name = "PanelBottomButtons"
        '
        'PanelCancelButton
        '
        Me.PanelCancelButton.Controls.Add(Me.ButtonCancel)
        resources.ApplyResources(Me.PanelCancelButton, "PanelCancelButton")
        Me.PanelCancelButton.Name = "PanelCancelButton"
        '
        'PanelNextButton
        '
        Me.PanelNextButton.Controls.Add(Me.ButtonNext)
        resources.ApplyResources(Me.PanelNextButton, "PanelNextButton")
        Me.PanelNextButton.Name = "PanelNextButton"
        '
        'PanelBackButton
        '
        Me.PanelBackButton.Controls.Add(Me.ButtonBack)
        resources.ApplyResources(Me.PanelBackButton, "PanelBackButton")
        Me.PanelBackButton.Name = "PanelBackButton"
        '
        'DeactivateWizard
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.PanelBottomButtons)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DeactivateWizard"
        Me.ShowInTaskbar = False
        Me.PanelBottomButtons.ResumeLayout(False)
        Me.PanelCancelButton.ResumeLayout(False)
        Me.PanelNextButton.ResumeLayout(False)
        Me.PanelBackButton.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ButtonNext As System.Windows.Forms.Button
    Friend WithEvents ButtonBack As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents PanelBottomButtons As System.Windows.Forms.Panel
    Friend WithEvents PanelCancelButton As System.Windows.Forms.Panel
    Friend WithEvents PanelBackButton As System.Windows.Forms.Panel
    Friend WithEvents PanelNextButton As System.Windows.Forms.Panel
End Class
