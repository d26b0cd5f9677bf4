''' <summary>
''' Runs xUnit facts on hsProgressBar, checking what the control's own Timer draws into
''' BackgroundImage. Hosted shows a 200-by-30 bar on a Form. Pump runs the message loop until
''' BackgroundImage is replaced or time runs out, and Tick wraps Pump to demand a fresh bitmap. Each
''' fact changes a property, waits for a Tick, then reads pixels or the caption child. Disposing the
''' form afterwards stops the Timer.
''' </summary>
Public Class hsProgressBarTests

    ' Puts a control on a shown Form, as a hosting program does.
    Private Function Hosted() As Global.hsProgressBar.hsProgressBar
        Dim host As New Form
        Dim bar As New Global.hsProgressBar.hsProgressBar
        bar.Size = New Size(200, 30)
        host.Controls.Add(bar)
        host.Show()
        Return bar
    End Function

    ' Pumps the message loop until the control's own Timer draws a new bar or the time is up.
    Private Function Pump(ByVal bar As Global.hsProgressBar.hsProgressBar, ByVal seconds As Double) As Image
        Dim before As Image = bar.BackgroundImage
        Dim deadline As Date = Date.Now.AddSeconds(seconds)
        ' Compares references, so only a newly assigned image ends the wait, not changes drawn
        ' into the same one.
        Do While bar.BackgroundImage Is before AndAlso Date.Now < deadline
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Return bar.BackgroundImage
    End Function

    ' Waits for the control's own Timer to draw a new bar.
    Private Function Tick(ByVal bar As Global.hsProgressBar.hsProgressBar) As Bitmap
        Dim before As Image = bar.BackgroundImage
        Dim img As Image = Pump(bar, 10)
        Assert.NotSame(before, img)
        Return CType(img, Bitmap)
    End Function

    <Fact>
    Public Sub FillsValueOfMaximumFromTheLeft()
        Dim bar = Hosted()
        bar.Maximum = 3
        bar.Value = 1
        Dim img = Tick(bar)
        Assert.Equal(200, img.Width)
        ' With Value 1 of Maximum 3, roughly a third of the 200 columns are filled: column 65 is
        ' the last green one and column 66 shows the Control colour.
        Assert.Equal(Color.LawnGreen.ToArgb(), img.GetPixel(65, 10).ToArgb())
        Assert.Equal(SystemColors.Control.ToArgb(), img.GetPixel(66, 10).ToArgb())

        ' Once disposed with its form, the control's Timer draws no more.
        bar.FindForm().Dispose()
        Dim last As Image = bar.BackgroundImage
        ' Half a second with no new image shows the Timer has stopped.
        Assert.Same(last, Pump(bar, 0.5))
    End Sub

    <Fact>
    Public Sub ColoursTheBarByProgressState()
        Dim bar = Hosted()
        bar.Value = 50
        For Each pair In {Tuple.Create(Global.hsProgressBar.hsProgressBar.State.Normal, Color.LawnGreen),
                          Tuple.Create(Global.hsProgressBar.hsProgressBar.State.Paused, Color.Yellow),
                          Tuple.Create(Global.hsProgressBar.hsProgressBar.State.Problem, Color.Red)}
            bar.ProgressState = pair.Item1
            Assert.Equal(pair.Item2.ToArgb(), Tick(bar).GetPixel(10, 10).ToArgb())
        Next
        bar.FindForm().Dispose()
    End Sub

    <Fact>
    Public Sub CaptionShowsTextPercentageOrCompletion()
        Dim bar = Hosted()
        ' The caption is taken to be the control's first child.
        Dim caption As Control = bar.Controls(0)
        bar.Maximum = 4
        bar.Value = 3

        bar.ShowLabel = True
        Tick(bar)
        Assert.Equal("Progress: ", caption.Text)
        Assert.True(caption.Visible)

        bar.ShowLabel = False
        bar.ShowPercentage = True
        Tick(bar)
        ' Three of four gives 75, and the text keeps a trailing space.
        Assert.Equal("75% ", caption.Text)

        bar.ShowLabel = True
        Tick(bar)
        Tick(bar)
        Assert.Equal("Progress: 75%", caption.Text)
        Assert.Equal(caption.Width + 10, bar.MinimumSize.Width)

        bar.Value = 4
        Tick(bar)
        ' When Value reaches Maximum, the completion text replaces the label and the percentage.
        Assert.Equal("Progress Completed", caption.Text)

        bar.ShowLabel = False
        bar.ShowPercentage = False
        Tick(bar)
        Assert.False(caption.Visible)
        bar.FindForm().Dispose()
    End Sub

    <Fact>
    Public Sub ClampsValueAndMaximumWhenSet()
        ' No form or Timer is used here, because the setters clamp right away.
        Dim bar As New Global.hsProgressBar.hsProgressBar
        bar.Maximum = 0
        Assert.Equal(1, bar.Maximum)
        bar.Value = 5
        Assert.Equal(1, bar.Value)
        bar.Value = -3
        Assert.Equal(0, bar.Value)
        bar.Maximum = 100
        bar.Value = 50
        bar.Maximum = 10
        ' Lowering Maximum below Value pulls Value down to it.
        Assert.Equal(10, bar.Value)
        bar.Dispose()
    End Sub

End Class
