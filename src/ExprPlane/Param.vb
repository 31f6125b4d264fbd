' Holds the plot settings as public fields with defaults, and moves them to and from a text file
' of Key=Value lines in code page 932. Load shows an open dialog and passes the lines it reads to
' Lines2Param, which assigns each recognised key over the current value. Save shows a save dialog
' and writes the lines that Param2Lines builds. str2int and str2bool turn values into numbers and
' flags. Lines starting with ## carry the multi-line Comment field in both directions.
Imports ExprLn

Public Class Param
    '------------------------------------------------------------
    ' ソフトウェア名
    '------------------------------------------------------------
    Public SoftWare As String = "ExprPlane"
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
    Public ExprX As String = "t"
    ''' <summary>
    ''' The expression and constant fields are stored as raw text and are never parsed here, so Load
    ''' and Save pass them through unchanged apart from the whole-line trim on load.
    ''' </summary>
    Public ExprY As String = "0.0"
    Public ExprZ As String = "0.0"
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
    ' 媒介変数
    '------------------------------------------------------------
    ' u
    Public U_SttVal As String = "0.0"
    Public U_EndVal As String = "1.0"
    ''' <summary>
    ''' Values read from a file are clamped to 1 to 1,000,000, and the same holds for the v and t
    ''' counts.
    ''' </summary>
    Public U_SectionCount As Integer = 1
    ''' <summary>
    ''' Flags are saved as "1" or "0". On load, any value whose leading digits are not zero counts
    ''' as True.
    ''' </summary>
    Public U_CloseFlag As Boolean = False
    Public U_NoEndFlag As Boolean = False
    ' v
    Public V_SttVal As String = "0.0"
    Public V_EndVal As String = "1.0"
    Public V_SectionCount As Integer = 1
    Public V_CloseFlag As Boolean = False
    Public V_NoEndFlag As Boolean = False
    ' t
    Public T_SttVal As String = "0.0"
    Public T_EndVal As String = "1.0"
    Public T_SectionCount As Integer = 1
    Public T_NoEndFlag As Boolean = False
    '------------------------------------------------------------
    ' プロット設定
    '------------------------------------------------------------
    Public Type As Integer = 0
    Public RevFlag As Boolean = False
    Public Use3DCursor As Boolean = False
    ''' <summary>
    ''' RandSeed is loaded without a range check, so text such as "-3" loads as 0.
    ''' </summary>
    Public RandSeed As Integer = 1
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
        ' Any result other than OK returns False before reading the file, so the fields keep their
        ' values.
        flg = (ret = Windows.Forms.DialogResult.OK)

        ' キャンセルボタン時
        If flg = False Then
            Return False
        End If

        ' ファイルからデータを読み込む
        lines = System.IO.File.ReadAllLines(dlg.FileName, System.Text.Encoding.GetEncoding(932))

        ' 行ごとに展開しメンバー変数にセット
        Lines2Param(lines)

        ' No exception is caught here, so a failed read reaches the caller, and the fields stay
        ' unchanged because parsing has not started.
        Return True
    End Function
    '------------------------------------------------------------
    ' メンバー変数値のインポート
    '------------------------------------------------------------
    Private Sub Lines2Param(ByVal lines() As String)
        ' Only keys that appear in the file are assigned, so a setting the file omits keeps
        ' whatever value the object already held. Comment is always replaced and becomes empty
        ' when the file has no ## lines.
        Dim ValStr As String
        ' Collects the ## lines in file order so they can be joined into Comment after the loop.
        Dim CommentLst As New List(Of String)
        Dim line As String
        Dim KeyStr As String
        Dim pos As Integer
        Dim ModeIdx As Integer
        Dim Val As Integer

        ' 行ごとに展開しメンバー変数にセット
        For Each line In lines
            ' The trim removes leading and trailing spaces from values and from comment text, so
            ' trailing spaces saved in Comment are lost on reload.
            line = line.Trim

            ' 空白行およびコメント行は無視する
            If (line <> "") And (line.StartsWith("#") = False) Then
                pos = line.IndexOf("=")
                ' A line needs a non-empty key before its first "=". Later "=" signs stay in the
                ' value, for example "ExprX=a=b" gives "a=b", and lines without "=" are ignored.
                If pos > 0 Then
                    ' Keys are matched case-insensitively, so "exprx" and "ExprX" both reach the
                    ' EXPRX case.
                    KeyStr = line.Substring(0, pos).Trim.ToUpper
                    ' The value is not trimmed: "ExprX = t" gives the key EXPRX and the value "
                    ' t".
                    ValStr = line.Substring(pos + 1)

                    ' メンバー変数にセット
                    Select Case KeyStr
                        Case "SOFTWARE"
                            SoftWare = ValStr
                        Case "COMODE"
                            ModeIdx = str2int(ValStr)
                            ' str2int never returns a negative number, so in practice only the
                            ' upper branch applies. Any value at or above Expr.CoMode.MAXCOUNT is
                            ' replaced by 27 before the cast.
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
                        Case "U_STTVAL"
                            U_SttVal = ValStr
                        ' Save writes the key as U_EndtVal, so a saved file reloads through this
                        ' alias. The v and t keys work the same way.
                        Case "U_ENDVAL", "U_ENDTVAL"
                            U_EndVal = ValStr
                        Case "U_SECTIONCOUNT"
                            ' Digit reading stops at the first non-digit, so "12.5" gives 12.
                            Val = str2int(ValStr)
                            ' Section counts are clamped to 1 to 1,000,000. A value that fails to
                            ' parse comes back as 0 and so becomes 1.
                            If Val < 1 Then
                                Val = 1
                            ElseIf Val > 1000000 Then
                                Val = 1000000
                            End If
                            U_SectionCount = Val
                        Case "U_CLOSEFLAG"
                            U_CloseFlag = str2bool(ValStr)
                        Case "U_NOENDFLAG"
                            U_NoEndFlag = str2bool(ValStr)
                        Case "V_STTVAL"
                            V_SttVal = ValStr
                        Case "V_ENDVAL", "V_ENDTVAL"
                            V_EndVal = ValStr
                        Case "V_SECTIONCOUNT"
                            Val = str2int(ValStr)
                            If Val < 1 Then
                                Val = 1
                            ElseIf Val > 1000000 Then
                                Val = 1000000
                            End If
                            V_SectionCount = Val
                        Case "V_CLOSEFLAG"
                            V_CloseFlag = str2bool(ValStr)
                        Case "V_NOENDFLAG"
                            V_NoEndFlag = str2bool(ValStr)

                        Case "U_CLOSEFLAG"
                            U_CloseFlag = str2bool(ValStr)
                        Case "U_NOENDFLAG"
                            U_NoEndFlag = str2bool(ValStr)

                        Case "T_STTVAL"
                            T_SttVal = ValStr
                        Case "T_ENDVAL", "T_ENDTVAL"
                            T_EndVal = ValStr
                        Case "T_SECTIONCOUNT"
                            Val = str2int(ValStr)
                            If Val < 1 Then
                                Val = 1
                            ElseIf Val > 1000000 Then
                                Val = 1000000
                            End If
                            T_SectionCount = Val
                        Case "T_NOENDFLAG"
                            T_NoEndFlag = str2bool(ValStr)
                        Case "TYPE"
                            ' Type is kept within 0 to 5: "9" becomes 5, and "abc" becomes 0.
                            Val = str2int(ValStr)
                            If Val < 0 Then 
                                Val = 0
                            ElseIf Val > 5 Then
                                Val = 5
                            End If
                            Type = Val
                        Case "REVFLAG"
                            RevFlag = str2bool(ValStr)
                        Case "USE3DCURSOR"
                            Use3DCursor = str2bool(ValStr)
                        Case "RANDSEED"
                            ' A value beyond the Int32 range overflows inside str2int and loads as
                            ' 0.
                            RandSeed = str2int(ValStr)
                    End Select
                End If
            ElseIf line.StartsWith("##") Then
                CommentLst.Add(line.Substring(2))
            End If
        Next
        ' Joining with CRLF matches the split in Param2Lines, so comment lines survive a save and
        ' load.
        Comment = String.Join(vbCrLf, CommentLst.ToArray)
    End Sub
    ''' <summary>
    ''' Reads only the leading decimal digits, so "42abc" gives 42. For "-5", "abc", Nothing or a
    ''' digit run beyond Int32.MaxValue, Convert.ToInt32 throws, either on an empty string or from
    ''' overflow. The Catch then falls through to Return 0.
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
            Return System.Convert.ToInt32(sb.ToString)
        Catch ex As Exception
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Any number other than 0 is True: "2" gives True, while "true" or "yes" parse as 0 and give
    ''' False.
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
        ' Cancel returns False before any file is touched.
        flg = (ret = Windows.Forms.DialogResult.OK)

        ' キャンセルボタン時
        If flg = False Then
            Return False
        End If

        ' メンバー変数値を行データに変換
        lines = Param2Lines()

        ' ファイルへの書き込み
        System.IO.File.WriteAllLines(dlg.FileName, lines, System.Text.Encoding.GetEncoding(932))

        ' Write failures are not caught and reach the caller.
        Return True
    End Function
    ''' <summary>
    ''' Builds the lines in a fixed order. Integers are written in decimal and flags as "1" or "0",
    ''' which is the form that str2int and str2bool read back.
    ''' </summary>
    Private Function Param2Lines() As String()
        Dim lst As New List(Of String)
        Dim lines() As String
        Dim str As String

        ' The literal name is written, not the SoftWare field, so a different SoftWare value read
        ' from a file is not saved back.
        lst.Add("SoftWare=ExprPlane")

        ' The enum is written as its underlying integer, which the COMODE case casts back.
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

        str = ("U_SttVal=" & U_SttVal)
        lst.Add(str)
        ' The key is spelled U_EndtVal, and Lines2Param accepts both this and U_EndVal.
        str = ("U_EndtVal=" & U_EndVal)
        lst.Add(str)
        str = ("U_SectionCount=" & U_SectionCount.ToString)
        lst.Add(str)
        If U_CloseFlag = True Then str = "1" Else str = "0"
        str = ("U_CloseFlag=" & str)
        lst.Add(str)
        If U_NoEndFlag = True Then str = "1" Else str = "0"
        str = ("U_NoEndFlag=" & str)
        lst.Add(str)

        str = ("V_SttVal=" & V_SttVal)
        lst.Add(str)
        str = ("V_EndtVal=" & V_EndVal)
        lst.Add(str)
        str = ("V_SectionCount=" & V_SectionCount.ToString)
        lst.Add(str)
        If V_CloseFlag = True Then str = "1" Else str = "0"
        str = ("V_CloseFlag=" & str)
        lst.Add(str)
        If V_NoEndFlag = True Then str = "1" Else str = "0"
        str = ("V_NoEndFlag=" & str)
        lst.Add(str)

        str = ("T_SttVal=" & T_SttVal)
        lst.Add(str)
        str = ("T_EndtVal=" & T_EndVal)
        lst.Add(str)
        str = ("T_SectionCount=" & T_SectionCount.ToString)
        lst.Add(str)
        If T_NoEndFlag = True Then str = "1" Else str = "0"
        str = ("T_NoEndFlag=" & str)
        lst.Add(str)

        str = ("Type=" & Type.ToString)
        lst.Add(str)
        If RevFlag = True Then str = "1" Else str = "0"
        str = ("RevFlag=" & str)
        lst.Add(str)
        If Use3DCursor = True Then str = "1" Else str = "0"
        str = ("Use3DCursor=" & str)
        lst.Add(str)
        str = ("RandSeed=" & RandSeed.ToString)
        lst.Add(str)

        ' CRLF contains no regex metacharacters, so this splits on the literal pair. An empty
        ' Comment yields one empty element, which is written as a lone "##" line and loads back as
        ' an empty Comment.
        lines = System.Text.RegularExpressions.Regex.Split(Comment, vbCrLf)
        For i As Integer = 0 To lines.Count - 1
            ' Each comment line gets the ## prefix, which Lines2Param strips.
            lines(i) = ("##" & lines(i))
        Next
        lst.AddRange(lines)

        Return lst.ToArray
    End Function
End Class
