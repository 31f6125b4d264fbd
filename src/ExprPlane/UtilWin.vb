' A tool window that holds two 3D point lists and fills each one either from a comma-separated
' text file or from the selected figure of a running application reached through late-bound COM.
' Both lists always hold at least one element, so the count boxes never show zero. Each button
' handler loads into one list, then shows its new count. Any exception is shown in a message box.
Imports ExprLn

Public Class UtilWin
    ''' <summary>
    ''' Both arrays are replaced as whole arrays by LoadPoints and GetPoints through ByRef, never
    ''' edited in place.
    ''' </summary>
    Public points1() As p3d
    Public points2() As p3d

    Private Sub UtilWin_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Callers may assign the arrays before showing the form. Only unset arrays get one default
        ' point, so the counts start at 1.
        If points1 Is Nothing Then
            ReDim points1(0)
            points1(0) = New p3d()
        End If
        If points2 Is Nothing Then
            ReDim points2(0)
            points2(0) = New p3d()
        End If
        Me.TextBoxPar1Cnt.Text = points1.Count.ToString()
        Me.TextBoxPar2Cnt.Text = points2.Count.ToString()
        Me.ActiveControl = Me.ButtonClose
    End Sub

#Region "プロパティ"

#End Region

#Region "コントロールイベント"

    Private Sub ButtonPar1Read_Click(sender As Object, e As EventArgs) Handles ButtonPar1Read.Click
        Try
            LoadPoints(points1)
            Me.TextBoxPar1Cnt.Text = points1.Count.ToString()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub ButtonPar1Get_Click(sender As Object, e As EventArgs) Handles ButtonPar1Get.Click
        Try
            GetPoints(points1)
            Me.TextBoxPar1Cnt.Text = points1.Count.ToString()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub ButtonPar2Read_Click(sender As Object, e As EventArgs) Handles ButtonPar2Read.Click
        Try
            LoadPoints(points2)
            Me.TextBoxPar2Cnt.Text = points2.Count.ToString()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub ButtonPar2Get_Click(sender As Object, e As EventArgs) Handles ButtonPar2Get.Click
        Try
            GetPoints(points2)
            Me.TextBoxPar2Cnt.Text = points2.Count.ToString()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

#End Region

#Region "点列処理"
    ''' <summary>
    ''' Cancelling the dialog or hitting a bad line leaves dest as it was, because dest is assigned
    ''' only at the end.
    ''' </summary>
    Private Sub LoadPoints(ByRef dest() As p3d)
        If OpenFileDialogPoints.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Return ' キャンセル時なにもせず終了
        End If

        ' ファイル読込
        Dim lines() As String = System.IO.File.ReadAllLines(OpenFileDialogPoints.FileName, System.Text.Encoding.GetEncoding(932))
        Dim ps As New List(Of p3d)
        For Each line As String In lines
            Dim cols() As String = line.Split(","c)
            If cols.Count >= 3 Then
                Dim x As Double = Convert.ToDouble(cols(0))
                Dim y As Double = Convert.ToDouble(cols(1))
                Dim z As Double = Convert.ToDouble(cols(2))
                ps.Add(New p3d(x, y, z))
            ElseIf cols.Count < 3 Then
                Throw New Exception("入力ファイルの形式が違います")
            End If
        Next
        ' An empty file still yields one default point, keeping the arrays non-empty.
        If ps.Count = 0 Then
            ps.Add(New p3d())
        End If
        dest = ps.ToArray()
    End Sub

    Private Sub GetPoints(ByRef dest() As p3d)
        Dim otSystem As Object
        Dim otModel As Object
        Try
            ' GetObject with no path attaches to an already running instance rather than starting
            ' one.
            otSystem = GetObject(, "StoneyDesigner.System")
            If otSystem Is Nothing Then
                Return
            End If
            otModel = otSystem.Model()

            Dim ps As New List(Of p3d)

            'フィギャー数
            Dim figC As Integer = otModel.FigureCount()

            For f As Integer = 0 To figC - 1
                Dim fig As Object = otModel.Figures(f)

                '選択要素のみを対象にする
                If fig.Select() AndAlso fig.Type() = 4 Then

                    Dim vertices() As Object = Nothing
                    Dim ends() As Object = Nothing
                    Dim closed() As Object = Nothing

                    'ループデータの取得
                    fig.GetLoopData(vertices, ends, closed)

                    ' Only the first loop is read. Any later loops in vertices are skipped.
                    Dim lastIdx As Object = ends(0) 'ends(0)は最初のループの最後の頂点番号
                    ' The bound is inclusive, so ends(0)+1 positions are read from vertices; for
                    ' example, ends(0)=3 reads vertices(0) through vertices(3).
                    For n As Integer = 0 To lastIdx
                        Dim x As Object = Nothing
                        Dim y As Object = Nothing
                        Dim z As Object = Nothing
                        vertices(n).GetPosition(x, y, z)

                        ps.Add(New p3d(x, y, z))
                    Next
                    Exit For

                End If

            Next
            ' When no figure matches, dest becomes a single default point, unlike a cancelled file
            ' load, which keeps the old points.
            If ps.Count = 0 Then
                ps.Add(New p3d())
            End If
            dest = ps.ToArray()
            otSystem = Nothing
            otModel = Nothing
            GC.Collect()

        Finally
            ' The Finally block drops the COM references and forces a collection even when an
            ' exception goes up to the click handler.
            otSystem = Nothing
            otModel = Nothing
            GC.Collect()
        End Try
    End Sub
#End Region

End Class
