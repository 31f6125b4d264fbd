' Keeps an input and an output coordinate system as m4d values, captured from Actor.GetCursor, and
' passes them with the two combo box modes to Actor's copy or move operation. Each button handler
' makes a new Actor, shows any exception's message in a message box, and then drops the reference
' and forces a garbage collection. Both matrices start as new m4d until captured.
Imports ExprLn

Public Class MainWindow

    ''' <summary> 読込座標系 </summary>
    Private InMatrix As New m4d
    ''' <summary> 書込座標系 </summary>
    Private OutMatrix As New m4d

    Private Sub MainWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' DropDownList forces a choice from the list, and moving from no selection to index 0
        ' raises SelectedIndexChanged, so the move button state is set at load.
        ComboBoxInMode.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBoxInMode.SelectedIndex = 0
        ComboBoxOutMode.DropDownStyle = ComboBoxStyle.DropDownList
        ComboBoxOutMode.SelectedIndex = 0
        Me.ActiveControl = ButtonExit
    End Sub

    Private Sub ComboBoxInMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxInMode.SelectedIndexChanged, ComboBoxOutMode.SelectedIndexChanged
        ' Combo box indexes are compared with Actor.CoMode values, so the item order must match
        ' that enum. Move is disabled only when neither side is Mem and both modes are equal.
        If ComboBoxInMode.SelectedIndex <> Actor.CoMode.Mem And ComboBoxOutMode.SelectedIndex <> Actor.CoMode.Mem Then
            If ComboBoxInMode.SelectedIndex = ComboBoxOutMode.SelectedIndex Then
                ButtonMove.Enabled = False
            Else
                ButtonMove.Enabled = True
            End If
        Else
            ButtonMove.Enabled = True
        End If
    End Sub

    Private Sub ButtonInMem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInMem.Click
        Dim actr As Actor
        Try
            actr = New Actor
            ' If GetCursor throws, InMatrix keeps its previous value.
            InMatrix = actr.GetCursor
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            actr = Nothing
            GC.Collect()
        End Try
    End Sub

    Private Sub ButtonOutMem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOutMem.Click
        Dim actr As Actor
        Try
            actr = New Actor
            OutMatrix = actr.GetCursor
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            actr = Nothing
            GC.Collect()
        End Try
    End Sub

    Private Sub ButtonCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCopy.Click
        Dim actr As Actor
        Try
            Dim selmode As Actor.SelMode
            ' When neither radio button is checked, the copy hides the old items.
            If RadioOld.Checked Then
                selmode = Actor.SelMode.NewOff
            ElseIf RadioNew.Checked Then
                selmode = Actor.SelMode.OldOff
            Else
                selmode = Actor.SelMode.OldHide
            End If
            actr = New Actor
            actr.ExecCopyMulti(selmode, CheckBoxGroup.Checked, _
                           ComboBoxInMode.SelectedIndex, _
                           ComboBoxOutMode.SelectedIndex, _
                           InMatrix, OutMatrix)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            actr = Nothing
            GC.Collect()
        End Try
    End Sub


    Private Sub ButtonMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMove.Click
        Dim actr As Actor
        Try
            actr = New Actor
            ' Move takes no selection mode or grouping flag, only the modes and the two matrices.
            actr.MoveMulti(ComboBoxInMode.SelectedIndex, _
                           ComboBoxOutMode.SelectedIndex, _
                           InMatrix, OutMatrix)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            actr = Nothing
            GC.Collect()
        End Try
    End Sub

    Private Sub ButtonExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExit.Click
        Application.Exit()
    End Sub

End Class
