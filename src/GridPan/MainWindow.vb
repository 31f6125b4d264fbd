' Keeps ten Mem slots, which the form fills with new Mem objects when it loads. Each Mem button
' asks a fresh Actor for its grid and stores it in the slot numbered by the button's Tag. Each Put
' button passes that slot's grid to a fresh Actor through SetGrid. Any error is shown in a message
' box instead of propagating.
Imports System.Windows.Forms

Public Class MainWindow
    'グリッドパネルを用意
    Dim MemCount As Integer = 10
    ''' <summary>
    ''' Field initializers run in declaration order, so MemCount is already 10 here, giving indices
    ''' 0 through 9.
    ''' </summary>
    Dim Grids(0 To MemCount - 1) As Mem

    Private Sub MainWindow_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        '初期化
        For i As Integer = 0 To MemCount - 1
            Grids(i) = New Mem
        Next i
        Me.ActiveControl = Me.ButtonEnd
    End Sub

    Private Sub ButtonPut_Click(sender As Object, e As System.EventArgs) Handles ButtonPut7.Click, ButtonPut6.Click, ButtonPut5.Click, ButtonPut4.Click, ButtonPut3.Click, ButtonPut2.Click, ButtonPut1.Click, ButtonPut0.Click, ButtonPut9.Click, ButtonPut8.Click
        ' Tag is converted to Integer at run time; a value outside 0 to 9 skips the Actor work
        ' entirely.
        Dim mIndex As Integer = sender.Tag
        If mIndex >= 0 And mIndex < MemCount Then
            Dim Actor1 As Actor
            Try
                Actor1 = New Actor
                Actor1.SetGrid(Grids(mIndex))
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally
                Actor1 = Nothing
                System.GC.Collect()
            End Try
        End If
    End Sub
    Private Sub ButtonMem_Click(sender As Object, e As System.EventArgs) Handles ButtonMem8.Click, ButtonMem7.Click, ButtonMem6.Click, ButtonMem5.Click, ButtonMem4.Click, ButtonMem3.Click, ButtonMem2.Click, ButtonMem1.Click, ButtonMem0.Click, ButtonMem9.Click
        Dim mIndex As Integer = sender.Tag
        If mIndex >= 0 And mIndex < MemCount Then
            Dim Actor1 As Actor
            Try
                Actor1 = New Actor
                ' Replaces the slot's previous Mem with the returned grid.
                Grids(mIndex) = Actor1.GetGrid
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally
                Actor1 = Nothing
                System.GC.Collect()
            End Try
        End If
    End Sub
    Private Sub ButtonEnd_Click(sender As System.Object, e As System.EventArgs) Handles ButtonEnd.Click
        Application.Exit()
    End Sub
End Class
