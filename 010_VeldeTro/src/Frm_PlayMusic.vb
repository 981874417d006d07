''' <summary>
''' The page of a PlayMusic task in the task editor: its structure holds only code, description and
''' shutdown when complete.
''' </summary>
Friend Class Frm_PlayMusic
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtCode As New TextBox With {.Location = New Point(90, 12), .Width = 200}
    Friend WithEvents txtDesc As New TextBox With {.Location = New Point(90, 40), .Width = 200}
    Friend WithEvents chkCompleteShutdown As New CheckBox With {.Text = "任务执行完后关机", .Location = New Point(90, 68), .AutoSize = True}

    Public Sub New()
        Me.Text = "闹铃/定时音乐"
        Me.FormBorderStyle = FormBorderStyle.None
        Me.Controls.AddRange(New Control() {New Label With {.Text = "任务编号:", .Location = New Point(12, 15), .AutoSize = True}, txtCode,
                                            New Label With {.Text = "任务描述:", .Location = New Point(12, 43), .AutoSize = True}, txtDesc, chkCompleteShutdown})
    End Sub

End Class
