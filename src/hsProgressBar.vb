''' <summary>
''' A progress bar that repaints itself on a timer instead of on each property change. The setters
''' only store state, and each tick of drawTimer reads it. The tick works out the percentage, sets
''' the label's text, visibility and position, and paints a fresh bitmap whose bar width follows the
''' percentage and whose colour follows ProgressState. It then swaps that bitmap in as the
''' background image. Changes therefore show up at the next tick, not at once.
''' </summary>
Public Class hsProgressBar

    Public Enum State
        Normal
        Paused
        Problem
    End Enum
    Dim lblProgress As New Label
    Dim labelVisible As Boolean
    Dim lblText As String

    Private WithEvents drawTimer As New Timer

    Public Sub New()
        MyBase.New()

        Me.Size = New System.Drawing.Size(100, 23)

        lblProgress.Parent = Me
        lblProgress.BackColor = Color.Transparent

        ShowLabel = False
        ProgressText = "Progress: "

        lblProgress.TextAlign = ContentAlignment.MiddleCenter

        ' The timer starts at construction with its default interval, and its Tick handler is the
        ' only place the control is redrawn.
        drawTimer.Enabled = True

        Me.BorderStyle = Windows.Forms.BorderStyle.Fixed3D

    End Sub

    Private pValue As Int32 = 0
    Private pMaximum As Int32 = 100
    Private ShowLabelPercent As Boolean = False
    Private ProgState As State = State.Normal

    Property Value() As Int32
        Get
            Return pValue
        End Get
        Set(ByVal Val As Int32)
            ' Value is clamped against the Maximum; lowering Maximum clamps it again.
            If Val > pMaximum Then
                pValue = pMaximum
            ElseIf Val < 0 Then
                pValue = 0
            Else
                pValue = Val
            End If
        End Set
    End Property

    Property Maximum() As Int32
        Get
            Return pMaximum
        End Get
        Set(ByVal Val As Int32)
            ' Maximum is held at 1 or more, so the 100 / pMaximum step in the tick can never
            ' divide by zero.
            If Val < 1 Then
                pMaximum = 1
            Else
                pMaximum = Val
            End If
            ' Re-applies the clamp to the current value; for example, a value of 80 becomes 50
            ' when Maximum is set to 50.
            Value = pValue
        End Set
    End Property

    Property ShowLabel() As Boolean
        Get
            Return labelVisible
        End Get
        Set(ByVal Status As Boolean)
            labelVisible = Status
        End Set
    End Property

    Property ProgressState() As State
        Get
            Return ProgState
        End Get
        Set(ByVal Status As State)
            ProgState = Status
        End Set
    End Property
    Property ShowPercentage() As Boolean
        Get
            Return ShowLabelPercent
        End Get
        Set(ByVal Status As Boolean)
            ShowLabelPercent = Status
        End Set
    End Property
    Property ProgressText() As String
        Get
            Return lblText
        End Get
        Set(ByVal value As String)
            lblText = value
        End Set
    End Property
    Private Sub drawTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles drawTimer.Tick
        Try

            Dim barWidth As Integer
            Dim captionVisible As Boolean = False
            ' The / gives a Double, which is rounded to an Integer. For example, Maximum 3 and
            ' Value 1 give 33.33, which becomes 33. Because Value is clamped, Perc stays between 0
            ' and 100.
            Dim Perc As Integer = ((100 / pMaximum) * pValue)

            If ShowLabel = True Or ShowLabelPercent = True Then
                captionVisible = True
                ' This uses the label width from the previous tick, because the width is only
                ' recalculated further down.
                Me.MinimumSize = New Size(lblProgress.Width + 10, 23)
            Else
                captionVisible = False
                Me.MinimumSize = New Size(100, 23)
            End If

            If pValue = pMaximum And ShowLabelPercent = True And ShowLabel = True Then
                ' Strips colons and hyphens from the prefix, so "Progress: " gives "Progress
                ' Completed".
                lblProgress.Text = lblText.Replace(":", "").Replace("-", "") & "Completed"
            ElseIf ShowLabel = True Then
                If ShowLabelPercent = True Then
                    lblProgress.Text = lblText & Perc & "%"
                Else
                    lblProgress.Text = lblText
                End If
            ElseIf ShowLabelPercent = True Then
                lblProgress.Text = Perc & "% "
            End If

            If captionVisible = True Then
                lblProgress.Visible = True
            Else
                lblProgress.Visible = False
            End If

            ' The width is estimated at 7 pixels per character rather than measured.
            lblProgress.Width = (lblProgress.Text.Length * 7)
            lblProgress.Left = (Me.Width / 2) - (lblProgress.Width / 2)
            lblProgress.Top = (Me.Height / 2) - (lblProgress.Height / 2)

            Dim img As New Bitmap(Me.Width, Me.Height)
            Dim g As Graphics = Graphics.FromImage(img)
            Dim barBrush As Brush = Brushes.LawnGreen
            Select Case ProgState
                Case State.Normal
                    barBrush = Brushes.LawnGreen
                Case State.Paused
                    barBrush = Brushes.Yellow
                Case State.Problem
                    barBrush = Brushes.Red
            End Select

            g.Clear(System.Drawing.SystemColors.Control)
            ' For example, a width of 200 at 45 percent gives a bar 90 pixels wide.
            barWidth = Me.Width / 100 * Perc
            g.FillRectangle(barBrush, 0, 0, barWidth, Me.Height)
            Dim oldImage As Image = Me.BackgroundImage
            Me.BackgroundImage = img
            g.Dispose()
            ' The old image is disposed only after the new one is assigned, so the control never
            ' shows a disposed bitmap.
            If oldImage IsNot Nothing Then oldImage.Dispose()

        Catch ex As Exception

        End Try
    End Sub

End Class
