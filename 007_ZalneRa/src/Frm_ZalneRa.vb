Imports System.Threading
Imports VeldeTro
Imports CyteLix
Public Class Frm_ZalneRa
    Dim oForm As Frm_Tasks
    Dim bLogin As Boolean = False
    Dim oTasksForms As New TasksForms("", TasksFun.Qualanix_E_TaskType.BackupFiles)

    Private Sub Frm_ZalneRa_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            '卸载托盘图标
            NotifyIconTasks.Icon = Nothing
            NotifyIconTasks.Dispose()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Frm_ZalneRa_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            '关闭任务窗体，或隐藏至托盘；
            If oForm Is Nothing Then Exit Sub
            oForm.Close()
            ' If the task form is still visible after Close, its closing was cancelled, so this
            ' window's close is cancelled as well.
            If oForm.Visible Then
                '隐藏至托盘
                e.Cancel = True
            Else
                oForm.Dispose()
                If oForm Is Nothing Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Frm_ZalneRa_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.Icon = My.Resources.Logo
            Me.NotifyIconTasks.Icon = My.Resources.Logo

            oForm = New Frm_Tasks
            ' A Form can be added to another control's Controls only with TopLevel False;
            ' otherwise Add throws.
            Me.oForm.TopLevel = False
            Me.oForm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Me.tlpTaskForm.Controls.Add(Me.oForm, 0, 0)
            Me.oForm.Dock = Windows.Forms.DockStyle.Fill
            ' Made visible once added: Mono raises its Shown here, and a list closed there then leaves this window.
            Me.oForm.Visible = True
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Frm_ZalneRa_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            If oTasksForms.IsRegistered = False Then
                Me.Close()
            End If

            Dim bCreated As Boolean = True
            ' Static keeps this initially-owned mutex, named after the form, held while the form
            ' lives; a second running copy gets bCreated False and closes.
            Static m As Mutex = New Mutex(True, Me.Name, bCreated)
            If bCreated = True Then
                Me.bLogin = True
            Else
                Me.Close()
                Exit Sub
            End If

            Me.Text = Me.oForm.Text

            ' NotifyIcon.Text accepts at most 63 characters; a longer title throws here.
            Me.NotifyIconTasks.Text = Me.Text
            Me.oForm.IsLogin = True
        Catch ex As Exception

        End Try
    End Sub
    Private Sub Frm_ZalneRa_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            ' Resize also fires while InitializeComponent sizes the form; making it visible then would
            ' raise Load and Shown (and the licence check's Close) before the program runs the form.
            If Not Me.Created Then Exit Sub
            ' Hiding when minimized leaves only the tray icon; double-clicking it restores the
            ' window.
            If Me.WindowState = FormWindowState.Minimized Then
                '窗体最小化
                Me.Visible = False
            ElseIf Me.WindowState = FormWindowState.Maximized Then
                Me.Visible = True
            Else
                Me.Visible = True
                Me.WindowState = FormWindowState.Normal
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub NotifyIconTasks_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIconTasks.MouseDoubleClick
        Try
            Me.Visible = True
            Me.WindowState = FormWindowState.Normal
        Catch ex As Exception

        End Try
    End Sub
End Class
