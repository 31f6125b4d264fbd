Imports Microsoft.VisualBasic.ApplicationServices

''' <summary>
''' Test helper: the start job of a window program, through the program's own start.
''' </summary>
Public Module StartJob
    ''' <summary>
    ''' Runs the program's application (My.Application) as its Main does; once the main window is
    ''' open, presses its 終了 button. Returns the main window after the program has ended.
    ''' </summary>
    Public Function RunAndExit(app As WindowsFormsApplicationBase, exitButton As String) As Form
        Dim main As Form = Nothing
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                If Application.OpenForms.Count = 0 Then Return
                timer.Stop()
                main = Application.OpenForms(0)
                CType(main.Controls.Find(exitButton, True)(0), Button).PerformClick()
            End Sub
        timer.Start()
        app.Run(New String() {})
        timer.Dispose()
        Return main
    End Function
End Module
