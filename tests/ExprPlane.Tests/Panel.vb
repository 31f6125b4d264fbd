Imports System.Text.RegularExpressions

''' <summary>
''' Test helpers for ExprPlane's windows: open the main window, set a grid, read the model's
''' figures back.
''' </summary>
Friend Module Panel
    ''' <summary>Opens the main window as the program does at its start.</summary>
    Function Open() As MainWindow
        Dim w As New MainWindow()
        w.Show()
        Application.DoEvents()
        Return w
    End Function

    ''' <summary>Sets the u and v ranges (from 0) and their section counts.</summary>
    Sub Grid(w As MainWindow, uEnd As String, uCount As Integer, vEnd As String, vCount As Integer)
        w.TextBox_U_Start.Text = "0" : w.TextBox_U_End.Text = uEnd : w.NumericUpDown_U_Count.Value = uCount
        w.TextBox_V_Start.Text = "0" : w.TextBox_V_End.Text = vEnd : w.NumericUpDown_V_Count.Value = vCount
    End Sub

    ''' <summary>The model file's figures, one a line with single blanks (cursor and plane left out).</summary>
    Function Figures() As String()
        Return ModelFile.Items().Where(Function(l) Not l.StartsWith("cursor") AndAlso Not l.StartsWith("plane")).
            Select(Function(l) Regex.Replace(l, "\s+", " ")).ToArray()
    End Function

    ''' <summary>The numbers of a figure line, after its kind and flags.</summary>
    Function Numbers(figure As String) As Double()
        Return figure.Split(" "c).Skip(2).Where(Function(s) s <> "|" AndAlso s <> "open" AndAlso s <> "closed").
            Select(Function(s) Double.Parse(s, Globalization.CultureInfo.InvariantCulture)).ToArray()
    End Function
End Module
