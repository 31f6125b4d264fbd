Imports System.Globalization

''' <summary>
''' Test helpers for this project: the main window as the program opens it, the model's figure
''' lines with their blanks evened out.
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
End Module
