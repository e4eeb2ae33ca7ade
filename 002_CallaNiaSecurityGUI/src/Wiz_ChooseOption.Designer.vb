<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Wiz_ChooseOption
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Wiz_ChooseOption))
    Me.LabelChooseOption = New System.Windows.Forms.Label
    Me.Paneloptions = New System.Windows.Forms.Panel
    Me.SC_AddServer = New CallaNia.SecurityGUI.SelectionControl
    Me.SC_AddLicenseFile = New CallaNia.SecurityGUI.SelectionControl
    Me.SC_ActivateInstructions = New CallaNia.SecurityGUI.SelectionControl
    Me.SC_ConnectToInternet = New CallaNia.SecurityGUI.SelectionControl
    Me.Paneloptions.SuspendLayout()
    Me.SuspendLayout()
    '
    'LabelChooseOption
    '
    resources.ApplyResources(Me.LabelChooseOption, "LabelChooseOption")
    Me.LabelChooseOption.ForeColor = System.Drawing.Color.Navy
    Me.LabelChooseOption.Name = "LabelChooseOption"
    '
    'Paneloptions
    '
    Me.Paneloptions.BackColor = System.Drawing.Color.White
    Me.Paneloptions.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Paneloptions.Controls.Add(Me.SC_AddServer)
    Me.Paneloptions.Controls.Add(Me.SC_AddLicenseFile)
    Me.Paneloptions.Controls.Add(Me.SC_ActivateInstructions)
    Me.Paneloptions.Controls.Add(Me.SC_ConnectToInternet)
    resources.ApplyResources(Me.Paneloptions, "Paneloptions")
    Me.Paneloptions.Name = "Paneloptions"
    '
    'SC_AddServer
    '
    Me.SC_AddServer.BackColor = System.Drawing.Color.White
    Me.SC_AddServer.Description = "Add a Floating License Server"
    resources.ApplyResources(Me.SC_AddServer, "SC_AddServer")
    Me.SC_AddServer.Image = CType(resources.GetObject("SC_AddServer.Image"), System.Drawing.Image)
    Me.SC_AddServer.Name = "SC_AddServer"
    Me.SC_AddServer.SelectionColor = System.Drawing.Color.White
    Me.SC_AddServer.Title = "Add a Server Connection"
    '
    'SC_AddLicenseFile
    '
    Me.SC_AddLicenseFile.BackColor = System.Drawing.Color.White
    Me.SC_AddLicenseFile.Description = "Browse for an Existing License File."
    resources.ApplyResources(Me.SC_AddLicenseFile, "SC_AddLicenseFile")
    Me.SC_AddLicenseFile.Image = CType(resources.GetObject("SC_AddLicenseFile.Image"), System.Drawing.Image)
    Me.SC_AddLicenseFile.Name = "SC_AddLicenseFile"
    Me.SC_AddLicenseFile.SelectionColor = System.Drawing.Color.Empty
    Me.SC_AddLicenseFile.Title = "Add License File"
    '
    'SC_ActivateInstructions
    '
    Me.SC_ActivateInstructions.BackColor = System.Drawing.Color.White
    Me.SC_ActivateInstructions.Description = "Instructions to Activate or Download License Files Without Internet Access."
    resources.ApplyResources(Me.SC_ActivateInstructions, "SC_ActivateInstructions")
    Me.SC_ActivateInstructions.Image = CType(resources.GetObject("SC_ActivateInstructions.Image"), System.Drawing.Image)
    Me.SC_ActivateInstructions.Name = "SC_ActivateInstructions"
    Me.SC_ActivateInstructions.SelectionColor = System.Drawing.Color.Empty
    Me.SC_ActivateInstructions.Title = "Activate or Get License Files Without Internet Access"
    '
    'SC_ConnectToInternet
    '
    Me.SC_ConnectToInternet.BackColor = System.Drawing.Color.White
    Me.SC_ConnectToInternet.Description = "Activate or Download License Files From the Internet."
    resources.ApplyResources(Me.SC_ConnectToInternet, "SC_ConnectToInternet")
    Me.SC_ConnectToInternet.Image = CType(resources.GetObject("SC_ConnectToInternet.Image"), System.Drawing.Image)
    Me.SC_ConnectToInternet.Name = "SC_ConnectToInternet"
    Me.SC_ConnectToInternet.SelectionColor = System.Drawing.Color.Empty
    Me.SC_ConnectToInternet.Title = "Activate or Get License With The Internet"
    '
    'Wiz_ChooseOption
    '
    resources.ApplyResources(Me, "$this")
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.Controls.Add(Me.Paneloptions)
    Me.Controls.Add(Me.LabelChooseOption)
    Me.Name = "Wiz_ChooseOption"
    Me.Paneloptions.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents LabelChooseOption As System.Windows.Forms.Label
  Friend WithEvents Paneloptions As System.Windows.Forms.Panel
  Friend WithEvents SC_ConnectToInternet As SelectionControl
  Friend WithEvents SC_ActivateInstructions As SelectionControl
  Friend WithEvents SC_AddLicenseFile As SelectionControl
  Friend WithEvents SC_AddServer As SelectionControl


End Class
