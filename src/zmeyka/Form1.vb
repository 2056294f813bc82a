' A small game on a form: W, A, S and D step the snake control by 10 pixels, one timer grows it
' and moves the apple to a random spot each time they overlap, and a second timer ends the
' application when the score equals 101.
Namespace Zmeyka
Public Class Form1
    Dim score As Integer = 0
    Dim generator As New Random()

    ''' <summary>
    ''' Each key press is one 10-pixel step. Any other key leaves the position unchanged, and it is
    ''' reassigned as it is.
    ''' </summary>
    Private Sub Form1_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown 'моментальное перемещение квадрада
        Dim position As Point = snake.Location
        Dim moveSpeed As Integer = 10
        Select Case e.KeyCode
            Case Keys.W
                position.Y -= moveSpeed
            Case Keys.A
                position.X -= moveSpeed
            Case Keys.S
                position.Y += moveSpeed
            Case Keys.D
                position.X += moveSpeed

        End Select
        snake.Location = position
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Next(0, 490) excludes 490, so X and Y each fall between 0 and 489.
        apple.Location = New Point(generator.Next(0, 490), generator.Next(0, 490))
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick 'следит за местоположением яблока и добавляет очки
        ' The label shows the score from before this tick's overlap check, so a point gained here
        ' appears on the next tick.
        Label1.Text = score

        If snake.Bounds.IntersectsWith(apple.Bounds) Then
            ' Growing both sides by 10 enlarges the bounds, so later overlaps with the apple
            ' happen more easily.
            snake.Height += 10
            snake.Width += 10
            score += 1
            apple.Location = New Point(generator.Next(0, 490), generator.Next(0, 490))
        End If

    End Sub

    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick 'таймер подключен на проверку очков, при достижении 101, закрывает игру
        If score = 101 Then
            ' Both timers are stopped before the message box, so no further ticks run while it is
            ' shown.
            Timer1.Stop()
            Timer2.Stop()
            MessageBox.Show("Вы прошли игру!")
            Application.Exit()

        End If

    End Sub
End Class
End Namespace
