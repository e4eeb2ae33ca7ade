<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FeatureSort
    Inherits System.Windows.Forms.UserControl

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
        Me.GroupBoxSortBy = New System.Windows.Forms.GroupBox
        Me.RadioButtonId = New System.Windows.Forms.RadioButton
        Me.RadioButtonName = New System.Windows.Forms.RadioButton
        Me.RadioButtonActive = New System.Windows.Forms.RadioButton
        Me.RadioButton5 = New System.Windows.Forms.RadioButton
        Me.GroupBoxSortOrder = New System.Windows.Forms.GroupBox
        Me.RadioButtonAscending = New System.Windows.Forms.RadioButton
        Me.RadioButtonDescending = New System.Windows.Forms.RadioButton
        Me.CheckBoxActiveFeaturesOnly = New System.Windows.Forms.CheckBox
        Me.ButtonApply = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.GroupBoxSortBy.SuspendLayout()
        Me.GroupBoxSortOrder.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxSortBy
        '
        Me.GroupBoxSortBy.Controls.Add(Me.CheckBoxActiveFeaturesOnly)
        Me.GroupBoxSortBy.Controls.Add(Me.RadioButton5)
        Me.GroupBoxSortBy.Controls.Add(Me.RadioButtonActive)
        Me.GroupBoxSortBy.Controls.Add(Me.RadioButtonName)
        Me.GroupBoxSortBy.Controls.Add(Me.RadioButtonId)
        Me.GroupBoxSortBy.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBoxSortBy.Location = New System.Drawing.Point(2, 2)
        Me.GroupBoxSortBy.Name = "GroupBoxSortBy"
        Me.GroupBoxSortBy.Size = New System.Drawing.Size(244, 113)
        Me.GroupBoxSortBy.TabIndex = 0
        Me.GroupBoxSortBy.TabStop = False
        Me.GroupBoxSortBy.Text = "Sort By"
        '
        'RadioButtonId
        '
        Me.RadioButtonId.AutoSize = True
        Me.RadioButtonId.Location = New System.Drawing.Point(11, 20)
        Me.RadioButtonId.Name = "RadioButtonId"
        Me.RadioButtonId.Size = New System.Drawing.Size(34, 17)
        Me.RadioButtonId.TabIndex = 0
        Me.RadioButtonId.TabStop = True
        Me.RadioButtonId.Text = "Id"
        Me.RadioButtonId.UseVisualStyleBackColor = True
        '
        'RadioButtonName
        '
        Me.RadioButtonName.AutoSize = True
        Me.RadioButtonName.Location = New System.Drawing.Point(11, 43)
        Me.RadioButtonName.Name = "RadioButtonName"
        Me.RadioButtonName.Size = New System.Drawing.Size(53, 17)
        Me.RadioButtonName.TabIndex = 1
        Me.RadioButtonName.TabStop = True
        Me.RadioButtonName.Text = "Name"
        Me.RadioButtonName.UseVisualStyleBackColor = True
        '
        'RadioButtonActive
        '
        Me.RadioButtonActive.AutoSize = True
        Me.RadioButtonActive.Location = New System.Drawing.Point(11, 66)
        Me.RadioButtonActive.Name = "RadioButtonActive"
        Me.RadioButtonActive.Size = New System.Drawing.Size(55, 17)
        Me.RadioButtonActive.TabIndex = 2
        Me.RadioButtonActive.TabStop = True
        Me.RadioButtonActive.Text = "Active"
        Me.RadioButtonActive.UseVisualStyleBackColor = True
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Location = New System.Drawing.Point(11, 112)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(90, 17)
        Me.RadioButton5.TabIndex = 4
        Me.RadioButton5.TabStop = True
        Me.RadioButton5.Text = "RadioButton5"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'GroupBoxSortOrder
        '
        Me.GroupBoxSortOrder.Controls.Add(Me.RadioButtonDescending)
        Me.GroupBoxSortOrder.Controls.Add(Me.RadioButtonAscending)
        Me.GroupBoxSortOrder.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBoxSortOrder.Location = New System.Drawing.Point(2, 115)
        Me.GroupBoxSortOrder.Name = "GroupBoxSortOrder"
        Me.GroupBoxSortOrder.Size = New System.Drawing.Size(244, 46)
        Me.GroupBoxSortOrder.TabIndex = 1
        Me.GroupBoxSortOrder.TabStop = False
        Me.GroupBoxSortOrder.Text = "Sort Order"
        '
        'RadioButtonAscending
        '
        Me.RadioButtonAscending.AutoSize = True
        Me.RadioButtonAscending.Location = New System.Drawing.Point(11, 19)
        Me.RadioButtonAscending.Name = "RadioButtonAscending"
        Me.RadioButtonAscending.Size = New System.Drawing.Size(75, 17)
        Me.RadioButtonAscending.TabIndex = 0
        Me.RadioButtonAscending.TabStop = True
        Me.RadioButtonAscending.Text = "Ascending"
        Me.RadioButtonAscending.UseVisualStyleBackColor = True
        '
        'RadioButtonDescending
        '
        Me.RadioButtonDescending.AutoSize = True
        Me.RadioButtonDescending.Location = New System.Drawing.Point(140, 19)
        Me.RadioButtonDescending.Name = "RadioButtonDescending"
        Me.RadioButtonDescending.Size = New System.Drawing.Size(82, 17)
        Me.RadioButtonDescending.TabIndex = 1
        Me.RadioButtonDescending.TabStop = True
        Me.RadioButtonDescending.Text = "Descending"
        Me.RadioButtonDescending.UseVisualStyleBackColor = True
        '
        'CheckBoxActiveFeaturesOnly
        '
        Me.CheckBoxActiveFeaturesOnly.AutoSize = True
        Me.CheckBoxActiveFeaturesOnly.Location = New System.Drawing.Point(11, 89)
        Me.CheckBoxActiveFeaturesOnly.Name = "CheckBoxActiveFeaturesOnly"
        Me.CheckBoxActiveFeaturesOnly.Size = New System.Drawing.Size(148, 17)
        Me.CheckBoxActiveFeaturesOnly.TabIndex = 6
        Me.CheckBoxActiveFeaturesOnly.Text = "Show only active features"
        Me.CheckBoxActiveFeaturesOnly.UseVisualStyleBackColor = True
        '
        'ButtonApply
        '
        Me.ButtonApply.Location = New System.Drawing.Point(79, 167)
        Me.ButtonApply.Name = "ButtonApply"
        Me.ButtonApply.Size = New System.Drawing.Size(79, 22)
        Me.ButtonApply.TabIndex = 2
        Me.ButtonApply.Text = "Apply"
        Me.ButtonApply.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(164, 167)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(79, 22)
        Me.ButtonCancel.TabIndex = 3
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'FeatureSort
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonApply)
        Me.Controls.Add(Me.GroupBoxSortOrder)
        Me.Controls.Add(Me.GroupBoxSortBy)
        Me.Name = "FeatureSort"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.Size = New System.Drawing.Size(248, 194)
        Me.GroupBoxSortBy.ResumeLayout(False)
        Me.GroupBoxSortBy.PerformLayout()
        Me.GroupBoxSortOrder.ResumeLayout(False)
        Me.GroupBoxSortOrder.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxSortBy As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonActive As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonName As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonId As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBoxSortOrder As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonDescending As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonAscending As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBoxActiveFeaturesOnly As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonApply As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
