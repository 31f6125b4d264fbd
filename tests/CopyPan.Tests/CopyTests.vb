Imports System.Globalization

''' <summary>The window's 記憶, コピー and 移動 buttons against the stand-in.</summary>
Public Class CopyTests
    ''' <summary>
    ''' Shows the window, then handles pending messages before the In and Out mode combo boxes are
    ''' set, so the chosen modes are in force when a button is clicked. In the tests below, 0 acts
    ''' as the world frame, 1 as the current cursor and 2 as the remembered frame.
    ''' </summary>
    Private Shared Function Open(Optional inMode As Integer = 0, Optional outMode As Integer = 0) As MainWindow
        Dim w As New MainWindow()
        w.Show()
        Application.DoEvents()
        w.ComboBoxInMode.SelectedIndex = inMode
        w.ComboBoxOutMode.SelectedIndex = outMode
        Return w
    End Function

    ' The model's figures (cursor and plane left out) with single spaces.
    Private Shared Function Figures() As String()
        ' Splitting on spaces with RemoveEmptyEntries and joining with one space evens out runs of
        ' blanks, so expected lines can be written with single spaces whatever spacing the program
        ' wrote. Only space characters are collapsed, not tabs.
        Return ModelFile.Items().Where(Function(l) Not l.StartsWith("cursor") AndAlso Not l.StartsWith("plane")).
            Select(Function(l) String.Join(" ", l.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries))).ToArray()
    End Function

    <Fact>
    Public Sub CopyAddsSelectedFiguresInOutFrame()
        ' The cursor sits at (10,0,0) with no turn, so In mode 0 with Out mode 1 makes every copy
        ' a shift of +10 in x.
        ModelFile.Use("cursor 10 0 0  20 20 20  0 0 0", "point sel,g=1 1 1 2 3", "line sel 1 0 0 0 1 1 1", "point - 1 4 4 4")
        Using w = Open(0, 1)
            w.CheckBoxGroup.Checked = True
            w.ButtonCopy.PerformClick()
        End Using
        ' The originals lose their selection ("sel,g=1" becomes "g=1", "sel" becomes "-") and the
        ' unselected point stays as it was. The copies follow at the end, selected and still in
        ' group 1: (1,2,3) becomes (11,2,3), and the line (0,0,0)-(1,1,1) becomes
        ' (10,0,0)-(11,1,1).
        Assert.Equal({"point g=1 1 1 2 3", "line - 1 0 0 0 1 1 1", "point - 1 4 4 4",
                      "point sel,g=1 1 11 2 3", "line sel 1 10 0 0 11 1 1"}, Figures())
    End Sub

    ' 新しい図形を選択 is the default; the group option puts a copy only in its original's group.
    <Theory>
    <InlineData("RadioOld", False, "point sel,g=1 1 1 2 3", "point - 1 1 2 3")>
    <InlineData("RadioOldHide", True, "point sel,hid,g=1 1 1 2 3", "point sel,g=1 1 1 2 3")>
    Public Sub SelectionModeAndGroupOption(radio As String, group As Boolean, original As String, copy As String)
        ModelFile.Use("point sel,g=1 1 1 2 3")
        Using w = Open()
            ' Controls.Find searches nested containers too, so the radio button is found by name
            ' wherever it sits; both modes are 0, so the copy keeps the original's coordinates.
            DirectCast(w.Controls.Find(radio, True)(0), RadioButton).Checked = True
            w.CheckBoxGroup.Checked = group
            w.ButtonCopy.PerformClick()
        End Using
        ' With RadioOld the original stays selected and the copy, outside the group, is not
        ' selected. With RadioOldHide the original is also hidden, and the copy is selected and
        ' kept in group 1.
        Assert.Equal({original, copy}, Figures())
    End Sub

    ' The In and Out frames are remembered from cursors A and B; the current cursor is C.
    ' A: moved to (5,0,0). B: turned 90° about z, moved to (10,0,0). C: turned 90° about z, moved to (0,10,0).
    ' The point (1,2,3) is copied by Out·In⁻¹ (world: identity).
    <Theory>
    <InlineData(0, 0, 1, 2, 3)>
    <InlineData(0, 1, -2, 11, 3)>
    <InlineData(0, 2, 8, 1, 3)>
    <InlineData(1, 0, -8, -1, 3)>
    <InlineData(1, 1, 1, 2, 3)>
    <InlineData(1, 2, 11, -8, 3)>
    <InlineData(2, 0, -4, 2, 3)>
    <InlineData(2, 1, -2, 6, 3)>
    <InlineData(2, 2, 8, -4, 3)>
    Public Sub RememberedFramesAndFramePairs(inMode As Integer, outMode As Integer, x As Double, y As Double, z As Double)
        ' The window is opened before any model file is set, and each memory button reads the
        ' cursor at its click. For In 2 and Out 2, the inverse of A takes (1,2,3) to (-4,2,3); B
        ' turns that to (-2,-4,3) and moves it to (8,-4,3). For In 1 and Out 0, subtracting C's
        ' position gives (1,-8,3), and undoing its turn gives (-8,-1,3).
        Using w = Open(inMode, outMode)
            ModelFile.Use("cursor 5 0 0  20 20 20  0 0 0")
            w.ButtonInMem.PerformClick()
            ModelFile.Use("cursor 10 0 0  20 20 20  0 0 90")
            w.ButtonOutMem.PerformClick()
            ' This last file holds cursor C and the one selected point, so mode 1 uses C while
            ' mode 2 keeps A and B.
            ModelFile.Use("cursor 0 10 0  20 20 20  0 0 90", "point sel 1 1 2 3")
            w.ButtonCopy.PerformClick()
        End Using
        Dim f = Figures()
        Assert.Equal(2, f.Length)
        ' Figures() has single blanks, so splitting on one space is exact. Skip(3) drops the type
        ' word, the flag word and the number after it, leaving x, y, z. These are compared to 9
        ' places because a 90° turn leaves rounding residue from its sine and cosine.
        Dim p = f(1).Split(" "c).Skip(3).Select(Function(s) Double.Parse(s, CultureInfo.InvariantCulture)).ToArray()
        Assert.Equal(x, p(0), 9)
        Assert.Equal(y, p(1), 9)
        Assert.Equal(z, p(2), 9)
    End Sub

    <Fact>
    Public Sub MoveTransfersSelectedFiguresToOutFrame()
        ' This is the same +10 shift as the copy test, but the selected point itself moves and
        ' keeps its selection, and no figure is added.
        ModelFile.Use("cursor 10 0 0  20 20 20  0 0 0", "point sel 1 1 2 3", "point - 1 4 4 4")
        Using w = Open(0, 1)
            w.ButtonMove.PerformClick()
        End Using
        Assert.Equal({"point sel 1 11 2 3", "point - 1 4 4 4"}, Figures())
    End Sub

    ' 移動 is enabled only when the frames can differ: different modes, or a remembered frame.
    <Theory>
    <InlineData(1, 1, False)>
    <InlineData(0, 1, True)>
    <InlineData(2, 2, True)>
    Public Sub MoveEnabledOnlyWhenFramesCanDiffer(inMode As Integer, outMode As Integer, enabled As Boolean)
        ' Nothing has been remembered yet, so here the button follows the two combo indices alone:
        ' 1 and 1 name the same cursor frame, while 2 and 2 stay enabled.
        Using w = Open(inMode, outMode)
            Assert.Equal(enabled, w.ButtonMove.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub NoFiguresCopyAndMoveQuietly()
        ' Use() with no items gives a model with no figures. Answering returns the texts of the
        ' messages shown during the action, so an empty list means both buttons ran without a
        ' message.
        ModelFile.Use()
        Using w = Open(0, 1)
            Assert.Empty(Dialogs.Answering(Sub()
                                               w.ButtonCopy.PerformClick()
                                               w.ButtonMove.PerformClick()
                                           End Sub))
        End Using
        Assert.Empty(Figures())
    End Sub

    <Fact>
    Public Sub HostNotRunningEveryButtonShowsMessage()
        ' Each of the four buttons shows exactly one message when the host is not running, hence
        ' the count of 4.
        ModelFile.NotRunning()
        Using w = Open(0, 1)
            Assert.Equal(4, Dialogs.Answering(Sub()
                                                  w.ButtonInMem.PerformClick()
                                                  w.ButtonOutMem.PerformClick()
                                                  w.ButtonCopy.PerformClick()
                                                  w.ButtonMove.PerformClick()
                                              End Sub).Count)
        End Using
    End Sub
End Class
