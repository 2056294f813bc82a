Namespace Zmeyka
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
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

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.snake = New System.Windows.Forms.Panel()
        Me.apple = New System.Windows.Forms.Panel()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'snake
        '
        Me.snake.BackColor = System.Drawing.SystemColors.Control
        Me.snake.BackgroundImage = My.Resources.Resources.Common_Anaconda_PNG_Image_Background
        Me.snake.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.snake.Location = New System.Drawing.Point(13, 13)
        Me.snake.Name = "snake"
        Me.snake.Size = New System.Drawing.Size(74, 76)
        Me.snake.TabIndex = 1
        '
        'apple
        '
        Me.apple.BackColor = System.Drawing.Color.Red
        Me.apple.BackgroundImage = My.Resources.Resources._291
        Me.apple.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.apple.Location = New System.Drawing.Point(386, 341)
        Me.apple.Name = "apple"
        Me.apple.Size = New System.Drawing.Size(48, 50)
        Me.apple.TabIndex = 0
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Ink Free", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.Location = New System.Drawing.Point(883, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 43)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Label1"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Ink Free", 26.25!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(768, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(109, 43)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Очки:"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1018, 581)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.snake)
        Me.Controls.Add(Me.apple)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.Text = "Zmeyka"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents apple As System.Windows.Forms.Panel
    Friend WithEvents snake As System.Windows.Forms.Panel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
End Namespace
