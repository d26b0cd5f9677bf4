' A Form hosting one hsProgressBar in each ProgressState; a Timer advances them to Maximum.
Module Program

    Sub Main()
        Dim host As New Form With {.Text = "hsProgressBar example", .ClientSize = New Size(260, 130)}
        Dim bars As New List(Of hsProgressBar.hsProgressBar)
        For Each state In [Enum].GetValues(GetType(hsProgressBar.hsProgressBar.State))
            Dim bar As New hsProgressBar.hsProgressBar With {.ProgressState = state, .Maximum = 20,
                .Size = New Size(220, 30), .Location = New Point(20, 10 + 40 * bars.Count)}
            bars.Add(bar)
            host.Controls.Add(bar)
        Next
        bars(0).ShowLabel = True
        bars(0).ShowPercentage = True
        bars(1).ShowPercentage = True
        bars(2).ShowLabel = True
        bars(2).ProgressText = "Problem"

        Dim steps As New Timer With {.Interval = 250, .Enabled = True}
        ' Every 250 ms each Value rises by one, so Maximum 20 is reached after about five seconds,
        ' and later increments are clamped at Maximum.
        AddHandler steps.Tick, Sub() bars.ForEach(Sub(bar) bar.Value += 1)
        Application.Run(host)
    End Sub

End Module
