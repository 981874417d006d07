''' <summary>Answers the next modal form of type T that the code under test opens, as its user would.</summary>
Public Module Dialogs
    Public Sub AnswerDialog(Of T As Form)(ByVal aAnswer As Action(Of T))
        Dim oTimer As New Timer With {.Interval = 200}
        AddHandler oTimer.Tick, Sub()
                                    Dim f As T = Application.OpenForms.OfType(Of T).FirstOrDefault
                                    If f Is Nothing OrElse Not f.Visible Then Return
                                    oTimer.Stop()
                                    aAnswer(f)
                                End Sub
        oTimer.Start()
    End Sub
End Module

''' <summary>Answers the next message box (Mono's MessageBox is a form of its own) with its first button (OK or Yes); the action gets its text.</summary>
Public Module MessageBoxes
    Private ReadOnly poAnswered As New HashSet(Of Form)

    Public Sub AnswerMessageBox(ByVal aAnswer As Action(Of String))
        Dim oTimer As New Timer With {.Interval = 200}
        AddHandler oTimer.Tick, Sub()
                                    Dim f As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.GetType.Name = "MessageBoxForm" AndAlso x.Visible AndAlso Not poAnswered.Contains(x))
                                    If f Is Nothing Then Return
                                    oTimer.Stop()
                                    poAnswered.Add(f)
                                    Dim sText As String = CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                                    f.Controls.OfType(Of Button).First.PerformClick()
                                    aAnswer(sText)
                                End Sub
        oTimer.Start()
    End Sub
End Module
