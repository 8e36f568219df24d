''' <summary>
''' A dialog whose two buttons set DialogResult to OK or Cancel before closing, so callers of
''' ShowDialog can read the choice.
''' </summary>
Public Class TimePeriodSelectorForm

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

End Class
