Imports CallaNia.SecurityGUI.IxriRia.Registry

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Wiz_EnterSNCustomerCode
    Inherits Wiz_BaseControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Wiz_EnterSNCustomerCode))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelCusCode = New System.Windows.Forms.Label()
        Me.PanelCusCode = New System.Windows.Forms.Panel()
        Me.ComboBoxCustomerCode = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ComboBoxSN = New System.Windows.Forms.ComboBox()
        Me.LabelSN = New System.Windows.Forms.Label()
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
        'LabelCusCode
        '
        resources.ApplyResources(Me.LabelCusCode, "LabelCusCode")
        Me.LabelCusCode.Name = "LabelCusCode"
        '
        'PanelCusCode
        '
        Me.PanelCusCode.Controls.Add(Me.ComboBoxCustomerCode)
        Me.PanelCusCode.Controls.Add(Me.LabelCusCode)
        resources.ApplyResources(Me.PanelCusCode, "PanelCusCode")
        Me.PanelCusCode.Name = "PanelCusCode"
        '
        'ComboBoxCustomerCode
        '
        Me.ComboBoxCustomerCode.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxCustomerCode, "ComboBoxCustomerCode")
        Me.ComboBoxCustomerCode.Name = "ComboBoxCustomerCode"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ComboBoxSN)
        Me.Panel1.Controls.Add(Me.LabelSN)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'ComboBoxSN
        '
        Me.ComboBoxSN.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxSN, "ComboBoxSN")
        Me.ComboBoxSN.Name = "ComboBoxSN"
        '
        'LabelSN
        '
        resources.ApplyResources(Me.LabelSN, "LabelSN")
        Me.LabelSN.Name = "LabelSN"
        '
        'Wiz_EnterSNCustomerCode
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PanelCusCode)
        Me.Controls.Add(Me.Label1)
        Me.Name = "Wiz_EnterSNCustomerCode"
        Me.PanelCusCode.ResumeLayout(False)
        Me.PanelCusCode.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelCusCode As System.Windows.Forms.Label
    Friend WithEvents PanelCusCode As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LabelSN As System.Windows.Forms.Label
    Friend WithEvents ComboBoxCustomerCode As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxSN As System.Windows.Forms.ComboBox
End Class
