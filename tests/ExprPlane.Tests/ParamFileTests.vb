Imports System.IO
Imports System.Text

''' <summary>保存 and 読込 of the parameter file (job 13), and the clamps Param applies on loading.</summary>
Public Class ParamFileTests
    ''' <summary>
    ''' Code page 932 (Shift_JIS), used to write the test files and to read the saved one.
    ''' </summary>
    Private Shared ReadOnly Sjis As Encoding = Encoding.GetEncoding(932)

    Private Shared Function TempFile() As String
        Return Path.Combine(Path.GetTempPath(), "ExprPlane-" & Guid.NewGuid().ToString("N") & ".txt")
    End Function

    ''' <summary>
    ''' FileAnswer types the path into the dialog that the button opens and presses its accept
    ''' button.
    ''' </summary>
    Private Shared Sub LoadFile(w As MainWindow, file As String)
        Dialogs.Answering(Sub() w.ButtonLoad.PerformClick(), Dialogs.FileAnswer(file))
    End Sub

    Private Shared Sub SaveFile(w As MainWindow, file As String)
        Dialogs.Answering(Sub() w.ButtonSave.PerformClick(), Dialogs.FileAnswer(file))
    End Sub

    <Fact>
    Public Sub LoadFillsTheWindowAndSaveWritesTheSameFile()
        ModelFile.NotRunning()
        ' Shift_JIS key=value lines as Param writes them, the comment as "##" lines.
        Dim lines = {"SoftWare=ExprPlane", "CoMode=2", "ModConst=0.5",
                     "ExprX=sin(u)", "ExprY=cos(v)", "ExprZ=u*v", "VarA=1", "VarB=2", "VarC=3", "VarD=4", "VarE=5", "VarF=6",
                     "U_SttVal=-1", "U_EndtVal=2", "U_SectionCount=7", "U_CloseFlag=1", "U_NoEndFlag=1",
                     "V_SttVal=-2", "V_EndtVal=3", "V_SectionCount=9", "V_CloseFlag=0", "V_NoEndFlag=1",
                     "T_SttVal=0.25", "T_EndtVal=4", "T_SectionCount=12", "T_NoEndFlag=1",
                     "Type=4", "RevFlag=1", "Use3DCursor=1", "RandSeed=42", "##球面の網", "##二行目"}
        Dim src = TempFile(), dst = TempFile()
        File.WriteAllLines(src, lines, Sjis)
        Dim w = Panel.Open()
        LoadFile(w, src)
        Assert.Equal(2, w.ComboBoxCoMode.SelectedIndex)
        ' TextBox_f shows VarF's 6.
        Assert.Equal({"sin(u)", "cos(v)", "u*v", "6"}, {w.TextBox_x.Text, w.TextBox_y.Text, w.TextBox_z.Text, w.TextBox_f.Text})
        Assert.Equal(7D, w.NumericUpDown_U_Count.Value)
        Assert.True(w.CheckBox_U_Close.Checked And w.CheckBox_V_Dec.Checked And w.CheckBoxRev.Checked And w.CheckBoxU3D.Checked)
        Assert.Equal(4, w.ComboBoxType.SelectedIndex)
        SaveFile(w, dst)
        ' Byte-for-byte equality means Save writes every key in the same order and encoding, with
        ' the comment back as "##" lines.
        Assert.Equal(File.ReadAllBytes(src), File.ReadAllBytes(dst))
        w.Close()
    End Sub

    <Fact>
    Public Sub LoadClampsCountsModeAndType()
        ModelFile.NotRunning()
        Dim src = TempFile(), dst = TempFile()
        ' The lower-case key is still read, as its clamped count shows.
        File.WriteAllLines(src, {"u_sectioncount=5000000", "V_SectionCount=0", "T_SectionCount=99999999", "CoMode=99", "Type=9"}, Sjis)
        Dim w = Panel.Open()
        Dim msgs = Dialogs.Answering(Sub() w.ButtonLoad.PerformClick(), Dialogs.FileAnswer(src))
        Assert.Empty(msgs)
        ' Counts are held between 1 and 1000000, so 5000000 becomes 1000000 and 0 becomes 1.
        ' CoMode 99 becomes 27 and Type 9 becomes 5, and none of this shows a message.
        Assert.Equal(1000000D, w.NumericUpDown_U_Count.Value)
        Assert.Equal(1D, w.NumericUpDown_V_Count.Value)
        Assert.Equal(27, w.ComboBoxCoMode.SelectedIndex)
        Assert.Equal(5, w.ComboBoxType.SelectedIndex)
        SaveFile(w, dst)
        ' The t count is checked through the saved file: 99999999 is held to 1000000 as well.
        Assert.Contains("T_SectionCount=1000000", File.ReadAllLines(dst, Sjis))
        w.Close()
    End Sub
End Class
