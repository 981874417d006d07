''' <summary>
''' The dialog in which the list box's user picks a date and time. After ShowDialog, psDateTime holds the
''' chosen value as text ("YYYY-MM-DD HH:NN:SS"), or "" when the dialog was cancelled.
''' </summary>
Public Class Frm_DateTime
    Inherits System.Windows.Forms.Form

    Public psDateTime As String = ""

    Friend WithEvents dtpDate As New DateTimePicker With {.Format = DateTimePickerFormat.Long, .Location = New Point(12, 12), .Width = 150}
    Friend WithEvents dtpTime As New DateTimePicker With {.Format = DateTimePickerFormat.Time, .ShowUpDown = True, .Location = New Point(170, 12), .Width = 100}
    Friend WithEvents btnOK As New Button With {.Text = "确定", .Location = New Point(114, 48)}
    Friend WithEvents btnCancel As New Button With {.Text = "取消", .Location = New Point(195, 48), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "请选择日期与时间"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(284, 84)
        Me.Controls.AddRange(New Control() {dtpDate, dtpTime, btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Dim dt As DateTime = dtpDate.Value.Date + dtpTime.Value.TimeOfDay
        psDateTime = dt.ToString("yyyy-MM-dd HH:mm:ss")
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

End Class
