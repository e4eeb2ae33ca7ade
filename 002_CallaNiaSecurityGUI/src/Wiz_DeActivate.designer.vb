<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Wiz_DeActivate
    Inherits Wiz_BaseControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Wiz_DeActivate))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LabelDeactivationCodeLine1 = New System.Windows.Forms.Label()
        Me.LabelDeactivationCodeLine2 = New System.Windows.Forms.Label()
        Me.LabelDeactivationCodeLine3 = New System.Windows.Forms.Label()
        Me.LinkLabelPrint = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelCopy = New System.Windows.Forms.LinkLabel()
        Me.LabelImportant = New System.Windows.Forms.Label()
        Me.LinkLabelSave = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'LabelDeactivationCodeLine1
        '
        resources.ApplyResources(Me.LabelDeactivationCodeLine1, "LabelDeactivationCodeLine1")
        Me.LabelDeactivationCodeLine1.Name = "LabelDeactivationCodeLine1"
        '
        'LabelDeactivationCodeLine2
        '
        resources.ApplyResources(Me.LabelDeactivationCodeLine2, "LabelDeactivationCodeLine2")
        Me.LabelDeactivationCodeLine2.Name = "LabelDeactivationCodeLine2"
        '
        'LabelDeactivationCodeLine3
        '
        resources.ApplyResources(Me.LabelDeactivationCodeLine3, "LabelDeactivationCodeLine3")
        Me.LabelDeactivationCodeLine3.Name = "LabelDeactivationCodeLine3"
        '
        'LinkLabelPrint
        '
        resources.ApplyResources(Me.LinkLabelPrint, "LinkLabelPrint")
        Me.LinkLabelPrint.Name = "LinkLabelPrint"
        Me.LinkLabelPrint.TabStop = True
        '
        'LinkLabelCopy
        '
        resources.ApplyResources(Me.LinkLabelCopy, "LinkLabelCopy")
        Me.LinkLabelCopy.Name = "LinkLabelCopy"
        Me.LinkLabelCopy.TabStop = True
        '
        'LabelImportant
        '
        resources.ApplyResources(Me.LabelImportant, "LabelImportant")
        Me.LabelImportant.ForeColor = System.Drawing.Color.Red
        Me.LabelImportant.Name = "LabelImportant"
        '
        'LinkLabelSave
        '
        resources.ApplyResources(Me.LinkLabelSave, "LinkLabelSave")
        Me.LinkLabelSave.Name = "LinkLabelSave"
        Me.LinkLabelSave.TabStop = True
        '
        'Wiz_DeActivate
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.LinkLabelSave)
        Me.Controls.Add(Me.LabelImportant)
        Me.Controls.Add(Me.LinkLabelCopy)
        Me.Controls.Add(Me.LinkLabelPrint)
        Me.Controls.Add(Me.LabelDeactivationCodeLine2)
        Me.Controls.Add(Me.LabelDeactivationCodeLine3)
        Me.Controls.Add(Me.LabelDeactivationCodeLine1)
        Me.Controls.Add(Me.Label1)
        Me.Name = "Wiz_DeActivate"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LabelDeactivationCodeLine1 As System.Windows.Forms.Label
    Friend WithEvents LabelDeactivationCodeLine2 As System.Windows.Forms.Label
    Friend WithEvents LabelDeactivationCodeLine3 As System.Windows.Forms.Label
    Friend WithEvents LinkLabelPrint As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelCopy As System.Windows.Forms.LinkLabel
    Friend WithEvents LabelImportant As System.Windows.Forms.Label
    Friend WithEvents LinkLabelSave As System.Windows.Forms.LinkLabel

End Class
