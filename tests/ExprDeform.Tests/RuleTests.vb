Imports System.IO

''' <summary>
''' The rules the jobs rest on: frame inversion, the random seed, and the parameter file.
''' </summary>
Public Class RuleTests
    <Fact>
    Public Sub InputFrameIsInvertedAndOutputFrameIsNot()
        ' The 3D cursor at (10,0,0), turned 90 degrees about z: its x axis points along world y.
        Const Cursor = "cursor 10 0 0 20 20 20 0 0 90"
        ' The window is opened before the model file is set. In the first part only In is the
        ' cursor, so the point (10,1,0) is taken back through it: subtracting (10,0,0) gives
        ' (0,1,0), and undoing the 90° turn gives (1,0,0).
        Dim w = Window.Open()
        ModelFile.Use(Cursor, "point sel 0.5 10 1 0")
        w.ComboBoxInMode.SelectedIndex = 1
        w.ButtonExec.PerformClick()
        Assert.Equal({1.0, 0, 0}, Window.Numbers(0, 3), New Near())

        ' In the second part only Out is the cursor: (1,0,0) is turned to (0,1,0) and moved to
        ' (10,1,0); Numbers(0,3) skips the type, flag and first number.
        ModelFile.Use(Cursor, "point sel 0.5 1 0 0")
        w.ComboBoxInMode.SelectedIndex = 0
        w.ComboBoxOutMode.SelectedIndex = 1
        w.ButtonExec.PerformClick()
        Assert.Equal({10.0, 1, 0}, Window.Numbers(0, 3), New Near())
        w.Close()
    End Sub

    <Fact>
    Public Sub PositiveSeedRepeatsRand()
        ModelFile.Use("point sel 0.5 0 0 0")
        Dim w = Window.Open()
        ' With seed 5, the values x and y get equal Random(5)'s first two draws, x before y, while
        ' z stays 0.
        w.TextBox_x.Text = "rand"
        w.TextBox_y.Text = "rand"
        w.NumericUpDownRS.Value = 5
        w.ButtonExec.PerformClick()
        Dim r As New Random(5)
        Assert.Equal({r.NextDouble(), r.NextDouble(), 0}, Window.Numbers(0, 3))
        w.Close()
    End Sub

    ''' <summary>
    ''' Writes the lines in Shift JIS to a fresh temp file, answers Load's open dialog with it, and
    ''' returns what Load reported.
    ''' </summary>
    Private Shared Function LoadFile(prm As Param, ParamArray lines As String()) As Boolean
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "deform-" & Guid.NewGuid().ToString("N") & ".txt")
        File.WriteAllLines(path, lines, Text.Encoding.GetEncoding(932))
        Dim ok As Boolean, dlg As New OpenFileDialog()
        Dialogs.Answering(Sub() ok = prm.Load(dlg), Dialogs.FileAnswer(path))
        Return ok
    End Function

    <Fact>
    Public Sub ParamLoadIsFalseOnCancelClampsModesAndKeepsDefaultsOfAbsentKeys()
        Dim prm As New Param, cancelled As Boolean = True, dlg As New OpenFileDialog()
        ' With no answer given, the dialog ends without a file and Load returns False.
        Dialogs.Answering(Sub() cancelled = Not prm.Load(dlg))
        Assert.True(cancelled)
        ' Out-of-range modes are clamped to their highest values: CoMode 99 to 27, and InMode 3
        ' and OutMode 12 to 2. Keys missing from the file keep Param's defaults.
        Assert.True(LoadFile(prm, "CoMode=99", "InMode=3", "OutMode=12"))
        Assert.Equal({27, 2, 2}, {CInt(prm.CoMode), CInt(prm.InMode), CInt(prm.OutMode)})
        Assert.Equal({"1.0", "x", "y", "z", "0.0"}, {prm.ModConst, prm.ExprX, prm.ExprY, prm.ExprZ, prm.VarA})
        Assert.Equal(1, prm.RandSeed)
    End Sub

    <Fact>
    Public Sub ParamRoundTripKeepsEveryField()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "deform-" & Guid.NewGuid().ToString("N") & ".txt")
        Dim saved As New Param With {.CoMode = 11, .ModConst = "3", .ExprX = "x*a", .ExprY = "y+b", .ExprZ = "z-c",
            .VarA = "1", .VarB = "2", .VarC = "3", .VarD = "4", .VarE = "5", .VarF = "6", .InMode = 1, .OutMode = 2,
            .RandSeed = 99999999, .SelMode = Actor.SelMode.OldHide, .GroupFlag = True, .Comment = "半径" & vbCrLf & "r"}
        Dim save As New SaveFileDialog(), load As New OpenFileDialog()
        Dialogs.Answering(Sub() saved.Save(save), Dialogs.FileAnswer(path))
        Dim loaded As New Param
        Dialogs.Answering(Sub() loaded.Load(load), Dialogs.FileAnswer(path))
        ' Every public field is compared by reflection, so a field added to Param is covered
        ' without changing this test. The values include a two-line comment and a large seed.
        For Each f In GetType(Param).GetFields()
            Assert.Equal(f.GetValue(saved), f.GetValue(loaded))
        Next
    End Sub

    ''' <summary>
    ''' Treats doubles closer than 1e-9 as equal. GetHashCode returns 0 for every value, so equality
    ''' is decided by Equals alone, which a tolerance comparison needs because it is not transitive.
    ''' </summary>
    Private Class Near
        Implements IEqualityComparer(Of Double)
        Public Overloads Function Equals(a As Double, b As Double) As Boolean Implements IEqualityComparer(Of Double).Equals
            Return Math.Abs(a - b) < 0.000000001
        End Function
        Public Overloads Function GetHashCode(d As Double) As Integer Implements IEqualityComparer(Of Double).GetHashCode
            Return 0
        End Function
    End Class
End Class
