' Example: shows the time period dialog of the utility library with the last day of a week
' chosen, and prints the period read back after OK.
Imports Ixbetra.Utilities

Module Program
    <STAThread>
    Sub Main()
        Using form As New TimePeriodSelectorForm()
            Dim selector = DirectCast(form.Controls.Find("TimePeriodSelector1", True)(0), TimePeriodSelector)
            selector.MinDate = Today.AddDays(-7)
            selector.MaxDate = Today.AddDays(1)
            selector.FirstDate = Today.AddDays(-1)
            selector.LastDate = Today
            If form.ShowDialog() = DialogResult.OK Then
                Console.WriteLine("{0:g} - {1:g}", selector.FirstDate, selector.LastDate)
            End If
        End Using
    End Sub
End Module
