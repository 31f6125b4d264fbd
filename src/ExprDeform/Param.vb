' Holds ExprDeform's settings in public fields and moves them to and from a key=value file that
' the user picks in a file dialog. Load shows an OpenFileDialog and passes the file's lines to
' Lines2Param. Lines2Param matches keys without regard to case and reads numbers through str2int
' and str2bool. Save shows a SaveFileDialog and writes the lines that Param2Lines builds.
' Param2Lines writes every key that Lines2Param reads, with enums as integers and booleans as 1 or
' 0, so a saved file loads back into the same fields. Two values change on reload: a negative
' RandSeed comes back as 0, and trailing spaces are lost from string values.
Imports ExprLn

''' <summary>
''' Deform settings that round-trip through a key=value text file in Shift_JIS (code page 932).
''' Fields start at the main window's defaults, and Load overwrites only the keys present in the file.
''' </summary>
Public Class Param
    '------------------------------------------------------------
    ' ソフトウェア名
    '------------------------------------------------------------
    Public SoftWare As String = "ExprDeform"
    '------------------------------------------------------------
    ' 数式モード
    '------------------------------------------------------------
    Public CoMode As Expr.CoMode = Expr.CoMode.DEFAULT
    '------------------------------------------------------------
    ' 数学定数
    '------------------------------------------------------------
    Public ModConst As String = "1.0"
    '------------------------------------------------------------
    ' 数式
    '------------------------------------------------------------
    Public ExprX As String = "x"
    Public ExprY As String = "y"
    Public ExprZ As String = "z"
    '------------------------------------------------------------
    ' 事前計算定数
    '------------------------------------------------------------
    Public VarA As String = "0.0"
    Public VarB As String = "0.0"
    Public VarC As String = "0.0"
    Public VarD As String = "0.0"
    Public VarE As String = "0.0"
    Public VarF As String = "0.0"
    '------------------------------------------------------------
    ' 入出力座標系
    '------------------------------------------------------------
    Public InMode As Actor.IOType = Actor.IOType.Absolute
    Public OutMode As Actor.IOType = Actor.IOType.Absolute
    '------------------------------------------------------------
    ' 乱数種
    '------------------------------------------------------------
    Public RandSeed As Integer = 1
    '------------------------------------------------------------
    ' 複写・生成設定
    '------------------------------------------------------------
    Public SelMode As Actor.SelMode = Actor.SelMode.NewOff
    Public GroupFlag As Boolean = False
    '------------------------------------------------------------
    ' コメント
    '------------------------------------------------------------
    Public Comment As String = ""
    '------------------------------------------------------------
    ' ファイルからの読み込み
    '------------------------------------------------------------
    Public Function Load(ByVal dlg As OpenFileDialog) As Boolean
        Dim lines() As String
        Dim ret As DialogResult
        Dim flg As Boolean

        ' ダイアログ表示
        ret = dlg.ShowDialog
        ' Any result other than OK counts as a cancel, including closing the dialog. Load then
        ' returns False and leaves every field unchanged.
        flg = (ret = Windows.Forms.DialogResult.OK)

        ' キャンセルボタン時
        If flg = False Then
            Return False
        End If

        ' ファイルからデータを読み込む
        lines = System.IO.File.ReadAllLines(dlg.FileName, System.Text.Encoding.GetEncoding(932))

        ' 行ごとに展開しメンバー変数にセット
        Lines2Param(lines)

        Return True
    End Function
    '------------------------------------------------------------
    ' メンバー変数値のインポート
    '------------------------------------------------------------
    Private Sub Lines2Param(ByVal lines() As String)
        Dim ValStr As String
        Dim CommentLst As New List(Of String)
        Dim line As String
        Dim KeyStr As String
        Dim pos As Integer
        Dim ModeIdx As Integer

        ' 行ごとに展開しメンバー変数にセット
        For Each line In lines
            ' Trimming first lets lines be indented, and it strips trailing spaces from values. A
            ' space after '=' stays in the value: "ExprX = x*2" gives the key EXPRX and the value
            ' " x*2".
            line = line.Trim

            ' 空白行およびコメント行は無視する
            If (line <> "") And (line.StartsWith("#") = False) Then
                pos = line.IndexOf("=")
                ' The test pos > 0 skips lines that have no '=' and lines that begin with '='.
                ' IndexOf finds the first '=', so a value may itself contain '=', as an expression
                ' might.
                If pos > 0 Then
                    KeyStr = line.Substring(0, pos).Trim.ToUpper
                    ValStr = line.Substring(pos + 1)

                    ' メンバー変数にセット
                    Select Case KeyStr
                        Case "SOFTWARE"
                            SoftWare = ValStr
                        Case "COMODE"
                            ' str2int never returns a negative number, so in practice only the
                            ' upper bound of the clamp below can apply.
                            ModeIdx = str2int(ValStr)
                            ' Clamped to the 28 items of the coordinate mode list, 0 to 27.
                            If ModeIdx < 0 Then ModeIdx = 0 Else If ModeIdx >= Expr.CoMode.MAXCOUNT Then ModeIdx = 27
                            CoMode = CType(ModeIdx, Expr.CoMode)
                        Case "MODCONST"
                            ModConst = ValStr
                        Case "EXPRX"
                            ExprX = ValStr
                        Case "EXPRY"
                            ExprY = ValStr
                        Case "EXPRZ"
                            ExprZ = ValStr
                        Case "VARA"
                            VarA = ValStr
                        Case "VARB"
                            VarB = ValStr
                        Case "VARC"
                            VarC = ValStr
                        Case "VARD"
                            VarD = ValStr
                        Case "VARE"
                            VarE = ValStr
                        Case "VARF"
                            VarF = ValStr
                        Case "INMODE"
                            ' A value is cut at its first non-digit: "1.5" reads as 1, and "-1"
                            ' reads as 0 because of the leading sign.
                            ModeIdx = str2int(ValStr)
                            ' Clamped to the three frame list items, 0 to 2.
                            If ModeIdx < 0 Then ModeIdx = 0 Else If ModeIdx > 2 Then ModeIdx = 2
                            InMode = CType(ModeIdx, Actor.IOType)
                        Case "OUTMODE"
                            ModeIdx = str2int(ValStr)
                            If ModeIdx < 0 Then ModeIdx = 0 Else If ModeIdx > 2 Then ModeIdx = 2
                            OutMode = CType(ModeIdx, Actor.IOType)
                        Case "RANDSEED"
                            ' Negative seeds cannot be read back: "RandSeed=-3" becomes 0 through
                            ' str2int.
                            RandSeed = str2int(ValStr)
                        Case "SELMODE"
                            SelMode = CType(str2int(ValStr), Actor.SelMode)
                        Case "GROUPFLAG"
                            ' Only numbers work here. "GroupFlag=1" gives True, but
                            ' "GroupFlag=True" gives False because str2int finds no leading digit.
                            GroupFlag = str2bool(ValStr)
                    End Select
                End If
            ElseIf line.StartsWith("##") Then
                ' The text after '##' is kept as is, including any space right after the marks.
                ' Comment lines are collected in file order, wherever they sit among the keys.
                CommentLst.Add(line.Substring(2))
            End If
        Next
        ' Comment is replaced on every load, so a file with no '##' lines clears it. Joining with
        ' CRLF matches the way Param2Lines splits it when saving.
        Comment = String.Join(vbCrLf, CommentLst.ToArray)
    End Sub
    ''' <summary>
    ''' Reads only the leading run of digits after trimming. "12abc" gives 12. "-5", "abc" and
    ''' digits beyond the Int32 range all give 0.
    ''' </summary>
    Private Function str2int(ByVal str As String) As Integer
        Dim c As Char
        Dim sb As System.Text.StringBuilder

        Try
            str = str.Trim
            If str = "" Then Return 0
            sb = New System.Text.StringBuilder
            For Each c In str.ToCharArray
                If Char.IsDigit(c) = False Then Exit For
                sb.Append(c)
            Next
            ' When no digit leads, sb is empty and Convert.ToInt32 throws a format error. That
            ' error, like an overflow, is caught, and the 0 below is returned.
            Return System.Convert.ToInt32(sb.ToString)
        Catch ex As Exception
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Any nonzero leading integer counts as True.
    ''' </summary>
    Private Function str2bool(ByVal str As String) As Boolean
        Dim lng As Integer = str2int(str)
        Return (lng <> 0)
    End Function
    '------------------------------------------------------------
    ' ファイルへの書き込み
    '------------------------------------------------------------
    Public Function Save(ByVal dlg As SaveFileDialog) As Boolean
        Dim lines() As String
        Dim ret As DialogResult
        Dim flg As Boolean

        ' ダイアログ表示
        ret = dlg.ShowDialog
        ' As in Load, any result other than OK returns False, and nothing is written.
        flg = (ret = Windows.Forms.DialogResult.OK)

        ' キャンセルボタン時
        If flg = False Then
            Return False
        End If

        ' メンバー変数値を行データに変換
        lines = Param2Lines()

        ' ファイルへの書き込み
        System.IO.File.WriteAllLines(dlg.FileName, lines, System.Text.Encoding.GetEncoding(932))

        Return True
    End Function
    Private Function Param2Lines() As String()
        Dim lst As New List(Of String)
        Dim lines() As String
        Dim str As String

        ' The name is written as a fixed string, not from the SoftWare field, so every file saved
        ' here says ExprDeform.
        lst.Add("SoftWare=ExprDeform")

        ' Modes are stored as their integer values.
        str = ("CoMode=" & CType(CoMode, Integer).ToString)
        lst.Add(str)
        str = ("ModConst=" & ModConst)
        lst.Add(str)

        str = ("ExprX=" & ExprX)
        lst.Add(str)
        str = ("ExprY=" & ExprY)
        lst.Add(str)
        str = ("ExprZ=" & ExprZ)
        lst.Add(str)

        str = ("VarA=" & VarA)
        lst.Add(str)
        str = ("VarB=" & VarB)
        lst.Add(str)
        str = ("VarC=" & VarC)
        lst.Add(str)
        str = ("VarD=" & VarD)
        lst.Add(str)
        str = ("VarE=" & VarE)
        lst.Add(str)
        str = ("VarF=" & VarF)
        lst.Add(str)

        str = ("InMode=" & CType(InMode, Integer).ToString)
        lst.Add(str)
        str = ("OutMode=" & CType(OutMode, Integer).ToString)
        lst.Add(str)
        str = ("RandSeed=" & RandSeed.ToString)
        lst.Add(str)

        str = ("SelMode=" & CType(SelMode, Integer).ToString)
        lst.Add(str)
        ' Booleans are written as 1 or 0 because str2bool reads only numbers back.
        If GroupFlag = True Then str = "1" Else str = "0"
        str = ("GroupFlag=" & str)
        lst.Add(str)

        ' An empty Comment still yields one "##" line, which reloads as "".
        lines = System.Text.RegularExpressions.Regex.Split(Comment, vbCrLf)
        For i As Integer = 0 To lines.Count - 1
            lines(i) = ("##" & lines(i))
        Next
        ' The comment lines go after all the keys. The reader accepts them anywhere in the file.
        lst.AddRange(lines)

        Return lst.ToArray
    End Function
End Class
