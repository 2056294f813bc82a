Imports System.Drawing
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit

' Each test builds Form1 as the program does and shows it under the display that the test run has.
Public Class Form1Tests
    ' Runs the form's messages, and so its timers, until the condition holds or two seconds pass.
    Private Shared Sub Pump(condition As Func(Of Boolean))
        ' Pump returns quietly when the two seconds run out, so a condition that never holds
        ' surfaces as the caller's next assertion failing rather than as a timeout error.
        Dim deadline As Date = Date.Now.AddSeconds(2)
        While Not condition() AndAlso Date.Now < deadline
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    Private Shared Sub Press(form As Form, key As Keys)
        ' Reflection calls the protected OnKeyDown directly, so the form's key handling runs at
        ' once without real keyboard input or focus.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {New KeyEventArgs(key)})
    End Sub

    <Fact>
    Public Sub WindowOpensWithSnakeAppleAndScore()
        Using form As New Zmeyka.Form1()
            form.Show()
            Dim apple As Control = form.Controls("apple")
            Assert.Equal("Zmeyka", form.Text)
            Assert.True(form.Controls("snake").Visible)
            Assert.InRange(apple.Left, 0, 489)
            Assert.InRange(apple.Top, 0, 489)
            Assert.Equal("Очки:", form.Controls("Label2").Text)
            ' The score label is filled in by the form's timer, not by the constructor, so the
            ' test pumps messages before reading it.
            Pump(Function() form.Controls("Label1").Text = "0")
            Assert.Equal("0", form.Controls("Label1").Text)
        End Using
    End Sub

    <Fact>
    Public Sub WasdMoveTheSnakeTenPixels()
        Using form As New Zmeyka.Form1()
            form.Show()
            Dim snake As Control = form.Controls("snake")
            Dim start As Point = snake.Location
            Press(form, Keys.D)
            Press(form, Keys.D)
            Press(form, Keys.S)
            ' Two D presses move right 10 each and S moves down 10, giving an offset of (+20,
            ' +10).
            Assert.Equal(New Point(start.X + 20, start.Y + 10), snake.Location)
            Press(form, Keys.A)
            Press(form, Keys.W)
            Press(form, Keys.Q)
            ' A undoes one step right and W undoes the step down, leaving (+10, 0); Q must not
            ' move the snake at all.
            Assert.Equal(New Point(start.X + 10, start.Y), snake.Location)
        End Using
    End Sub

    <Fact>
    Public Sub TouchingTheAppleScoresGrowsTheSnakeAndMovesTheApple()
        Using form As New Zmeyka.Form1()
            form.Show()
            Dim snake As Control = form.Controls("snake")
            Dim apple As Control = form.Controls("apple")
            Dim size As Size = snake.Size
            ' Both controls are moved away from their start points so that they overlap, and the
            ' form's timer then detects the hit.
            snake.Location = New Point(600, 500)
            apple.Location = New Point(620, 510)
            Pump(Function() form.Controls("Label1").Text = "1")
            Assert.Equal("1", form.Controls("Label1").Text)
            ' One apple grows the snake by 10 pixels in each dimension.
            Assert.Equal(New Size(size.Width + 10, size.Height + 10), snake.Size)
            Assert.NotEqual(New Point(620, 510), apple.Location)
            Assert.InRange(apple.Left, 0, 489)
            Assert.InRange(apple.Top, 0, 489)
        End Using
    End Sub

    <Fact>
    Public Sub At101PointsTheGameSaysSoAndCloses()
        ' No Using block here, because the game is expected to close the form itself.
        Dim form As New Zmeyka.Form1()
        form.Show()
        ' Setting the private score to 100 means one more apple brings it to 101.
        GetType(Zmeyka.Form1).GetField("score", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(form, 100)
        ' The message box waits for its user; this timer reads it (Mono keeps its text in
        ' msgbox_text) and answers it.
        Dim message As Form = Nothing
        Dim text As String = Nothing
        Dim answer As New System.Windows.Forms.Timer() With {.Interval = 50}
        AddHandler answer.Tick, Sub()
                                    For Each open As Form In Application.OpenForms
                                        ' Any open form other than the game is taken to be the
                                        ' message box.
                                        If open IsNot form Then message = open
                                    Next
                                    If message IsNot Nothing Then
                                        ' The timer stops first so that later ticks do not read or
                                        ' close the box again.
                                        answer.Stop()
                                        text = message.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(message)
                                        message.Close()
                                    End If
                                End Sub
        answer.Start()
        form.Controls("snake").Location = form.Controls("apple").Location
        ' The test waits until the form is hidden or disposed, not only until the box has
        ' appeared.
        Pump(Function() form.IsDisposed OrElse Not form.Visible)
        Assert.Equal("Вы прошли игру!", text)
        Assert.False(form.Visible)
    End Sub
End Class
