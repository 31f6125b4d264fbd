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

    ''' <summary>
    ''' An answer for Answering that types path as a file dialog's file name and presses its
    ''' Open/Save button, once the dialog has been shown for a few ticks: Mono's dialog can
    ''' deadlock when closed while it is still filling its file list.
    ''' </summary>
    Public Function FileAnswer(path As String) As Action(Of Form)
        Dim ticks = 0
        Return Sub(f)
                   ticks += 1
                   If ticks < 4 Then Return
                   f.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = path
                   CType(f.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    ''' <summary>Holds Shift down, or lets it go, in Mono's X11 keyboard state that Control.ModifierKeys reads.</summary>
    Public Sub HoldShift(down As Boolean)
        Dim x11 = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11")
        Dim kb = x11.GetField("Keyboard", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim table = CType(kb.GetType().GetField("key_state_table", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(kb), Byte())
        table(Keys.ShiftKey) = If(down, CByte(&H80), CByte(0))
    End Sub
End Module
