''' <summary>
''' Keeps the sort options consistent with the active-only filter: while that box is checked the
''' Active option is disabled, and a selected Active option moves to Id.
''' </summary>
Public Class FeatureSort

    Private Sub CheckBoxActiveFeaturesOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxActiveFeaturesOnly.CheckedChanged

        If Me.CheckBoxActiveFeaturesOnly.Checked Then
            Me.RadioButtonActive.Enabled = False
            If Me.RadioButtonActive.Checked Then
                Me.RadioButtonId.Checked = True
            End If
        Else
            Me.RadioButtonActive.Enabled = True
        End If

    End Sub
End Class
