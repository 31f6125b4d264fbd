Imports System.Globalization

''' <summary>
''' Test helpers for this project: the main window as the program opens it, the model's figure
''' lines with their blanks evened out, and the answer that fills in a file dialog.
''' </summary>
Module Window
    Public Function Open() As MainWindow
        Dim w As New MainWindow()
        w.Show()
        Application.DoEvents()
        Return w
    End Function

    ''' <summary>The model file's figure lines (no cursor or plane), single-spaced.</summary>
    Public Function Figures() As String()
        Return ModelFile.Items().Where(Function(l) Not l.StartsWith("cursor") AndAlso Not l.StartsWith("plane")).
            Select(Function(l) String.Join(" ", l.Split(CType(Nothing, Char()), StringSplitOptions.RemoveEmptyEntries))).ToArray()
    End Function

    ''' <summary>The numbers of figure line i, from the given word on.</summary>
    Public Function Numbers(i As Integer, Optional from As Integer = 2) As Double()
        Return Figures()(i).Split(" "c).Skip(from).Select(Function(s) Double.Parse(s, CultureInfo.InvariantCulture)).ToArray()
    End Function

    ''' <summary>
    ''' Answers an open or save file dialog with path, once it has been shown for a few ticks: the
    ''' run-time's dialog can deadlock when closed while it is still filling its file list.
    ''' </summary>
    Public Function FileAnswer(path As String) As Action(Of Form)
        Dim ticks = 0
        Return Sub(f)
                   If Not f.Visible Then Return
                   ticks += 1
                   If ticks < 4 Then Return
                   Dim all = Controls(f).ToList()
                   all.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle <> ComboBoxStyle.DropDownList).Text = path
                   all.OfType(Of Button)().First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
               End Sub
    End Function

    Public Iterator Function Controls(c As Control) As IEnumerable(Of Control)
        For Each k As Control In c.Controls
            Yield k
            For Each g In Controls(k)
                Yield g
            Next
        Next
    End Function
End Module
