Imports System.IO
Imports System.Text

Public Class ParamTests
    Shared ReadOnly Sjis As Encoding = Encoding.GetEncoding(932)

    ''' <summary>
    ''' The tests' files live in a folder of their own, where the file dialogs open: Mono's dialog
    ''' deadlocks on closing in a folder with images (its thumbnail thread), such as a shared /tmp.
    ''' </summary>
    Friend Shared ReadOnly Dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "exprline-" & Guid.NewGuid().ToString("N"))).FullName

    ''' <summary>A shown main window whose file dialogs open in Dir.</summary>
    Friend Shared Function Shown() As MainWindow
        ' Both dialogs' folders are set before Show, so every load and save in a test uses Dir.
        Dim w As New MainWindow()
        w.LoadDialog.InitialDirectory = Dir
        w.SaveDialog.InitialDirectory = Dir
        w.Show()
        Return w
    End Function

    Friend Shared Function NewPath(Optional ext As String = ".txt") As String
        ' A new, unused file name in Dir.
        Return Path.Combine(Dir, Guid.NewGuid().ToString("N") & ext)
    End Function

    <Fact>
    Public Sub SaveWritesTheWindowAndLoadSetsItBack()
        Dim fn = NewPath()
        Dim w = Shown()
        w.ComboBoxCoMode.SelectedIndex = 2 : w.TextBoxModConst.Text = "2.5"
        w.TextBox_x.Text = "a*cos(t)" : w.TextBox_y.Text = "b*sin(t)" : w.TextBox_z.Text = "c*t"
        w.TextBox_a.Text = "1" : w.TextBox_b.Text = "2" : w.TextBox_c.Text = "3"
        w.TextBox_d.Text = "4" : w.TextBox_e.Text = "5" : w.TextBox_f.Text = "6"
        w.TextBoxStart.Text = "-1" : w.TextBoxEnd.Text = "7" : w.NumericUpDownCount.Value = 40
        w.CheckBoxClose.Checked = True : w.CheckBoxDec.Checked = True : w.CheckBoxU3D.Checked = True
        w.NumericUpDownRS.Value = 77
        Assert.Empty(Dialogs.Answering(Sub() w.ButtonSave.PerformClick(), Dialogs.FileAnswer(fn)))
        ' Keys are written in a fixed order, starting with the software name. Check boxes are
        ' written as 1, and the empty comment as a closing "##" line.
        Assert.Equal({"SoftWare=ExprLine", "CoMode=2", "ModConst=2.5", "ExprX=a*cos(t)", "ExprY=b*sin(t)", "ExprZ=c*t",
                      "VarA=1", "VarB=2", "VarC=3", "VarD=4", "VarE=5", "VarF=6", "SttVal=-1", "EndVal=7",
                      "SectionCount=40", "CloseFlag=1", "NoEndFlag=1", "Use3DCursor=1", "RandSeed=77", "##"},
                     File.ReadAllLines(fn, Sjis))
        w.Close()

        ' A second window shows every value comes from the file: mode 2 shows its item text, and
        ' the x label follows the mode.
        Dim r = Shown()
        Assert.Empty(Dialogs.Answering(Sub() r.ButtonLoad.PerformClick(), Dialogs.FileAnswer(fn)))
        Assert.Equal({"球座標", "2.5", "a*cos(t)", "b*sin(t)", "c*t", "1", "2", "3", "4", "5", "6", "-1", "7"},
                     {r.ComboBoxCoMode.Text, r.TextBoxModConst.Text, r.TextBox_x.Text, r.TextBox_y.Text, r.TextBox_z.Text,
                      r.TextBox_a.Text, r.TextBox_b.Text, r.TextBox_c.Text, r.TextBox_d.Text, r.TextBox_e.Text, r.TextBox_f.Text,
                      r.TextBoxStart.Text, r.TextBoxEnd.Text})
        Assert.Equal("r=", r.Label_x.Text)
        Assert.Equal(40D, r.NumericUpDownCount.Value)
        Assert.True(r.CheckBoxClose.Checked AndAlso r.CheckBoxDec.Checked AndAlso r.CheckBoxU3D.Checked)
        Assert.Equal(77D, r.NumericUpDownRS.Value)
        r.Close()
    End Sub

    <Fact>
    Public Sub LoadClampsModeAndSectionsToTheWindowsRanges()
        ' Each case gives file lines, the expected mode index and the expected section count.
        ' CoMode 40 is clamped to the last index 27, and SectionCount 0 is raised to 1. A
        ' non-numeric CoMode gives 0, and 5000000 is cut to 1000000. The combo is first set to 5,
        ' so a result of 0 shows that the load set it.
        For Each c In {({"CoMode=40", "SectionCount=0"}, 27, 1), ({"CoMode=x", "SectionCount=5000000"}, 0, 1000000)}
            Dim fn = NewPath()
            File.WriteAllLines(fn, c.Item1, Sjis)
            Dim w = Shown()
            w.ComboBoxCoMode.SelectedIndex = 5
            Assert.Empty(Dialogs.Answering(Sub() w.ButtonLoad.PerformClick(), Dialogs.FileAnswer(fn)))
            Assert.Equal(c.Item2, w.ComboBoxCoMode.SelectedIndex)
            Assert.Equal(CDec(c.Item3), w.NumericUpDownCount.Value)
            w.Close()
        Next
    End Sub

    <Fact>
    Public Sub CommentRoundTripsAsShiftJisHashLines()
        Dim fn = NewPath()
        ' The comment has a line break and an '=', and the formula has a non-ASCII character, to
        ' exercise the encoding and the comment lines.
        Dim p As New Param With {.Comment = "一行目" & vbCrLf & "二行目 = 2", .ExprX = "t*円"}
        Dim dlg As New SaveFileDialog With {.InitialDirectory = Dir}
        Assert.Empty(Dialogs.Answering(Sub() Assert.True(p.Save(dlg)), Dialogs.FileAnswer(fn)))
        Dim lines = File.ReadAllLines(fn, Sjis)
        ' ExprX is the fourth line, after the software, mode and constant lines. Each comment line
        ' becomes its own "##" line at the end, with the '=' kept as text.
        Assert.Equal({"ExprX=t*円", "##一行目", "##二行目 = 2"}, {lines(3), lines(lines.Length - 2), lines(lines.Length - 1)})
        ' Confirms a double-byte encoding: the three characters take 9 bytes in UTF-8 and 6 in
        ' Shift JIS.
        Assert.Equal(Encoding.UTF8.GetByteCount("一行目") - 3, Sjis.GetByteCount("一行目"))

        Dim q As New Param()
        Dim dlgOpen As New OpenFileDialog With {.InitialDirectory = Dir}
        Assert.Empty(Dialogs.Answering(Sub() Assert.True(q.Load(dlgOpen)), Dialogs.FileAnswer(fn)))
        Assert.Equal(p.Comment, q.Comment)
        Assert.Equal("t*円", q.ExprX)
        ' Closing the open dialog without a file makes Load return False and show no message.
        Assert.False(Dialogs.Answering(Sub() Assert.False(q.Load(dlgOpen)), Sub(f) f.Close()).Any())
    End Sub
End Class
