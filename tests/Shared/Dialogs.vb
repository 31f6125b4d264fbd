Imports System.Reflection

''' <summary>
''' Test helper: runs an action while a timer answers every window it opens (message boxes,
''' dialogs), so that a modal window never hangs the test run.
''' </summary>
Public Module Dialogs
    ''' <summary>
    ''' Runs action. A message box is closed and its text collected; any other modal window is
    ''' handed to answer (which fills and closes it), or closed when answer is Nothing.
    ''' Returns the texts of the message boxes in the order they were shown.
    ''' </summary>
    Public Function Answering(action As Action, Optional answer As Action(Of Form) = Nothing) As List(Of String)
        Dim messages As New List(Of String)
        Dim before As New List(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                    If before.Contains(f) OrElse Not f.Modal Then Continue For
                    Dim text = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                    If text IsNot Nothing Then
                        messages.Add(CStr(text.GetValue(f)))
                        f.Close()
                    ElseIf answer IsNot Nothing Then
                        answer(f)
                    Else
                        f.Close()
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return messages
    End Function
End Module
