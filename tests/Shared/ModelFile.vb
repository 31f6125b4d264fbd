Imports System.IO

''' <summary>
''' Test helper: gives the host stand-in (stubs/StoneyDesigner) a model file and reads it back.
''' </summary>
Public Module ModelFile
    ''' <summary>Writes the model lines to a new file and names it in STONEY_MODEL: the host runs.</summary>
    Public Function Use(ParamArray lines() As String) As String
        Dim path As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "model-" & Guid.NewGuid().ToString("N") & ".txt")
        File.WriteAllLines(path, lines)
        Environment.SetEnvironmentVariable("STONEY_MODEL", path)
        Return path
    End Function

    ''' <summary>Clears STONEY_MODEL: the host is not running.</summary>
    Public Sub NotRunning()
        Environment.SetEnvironmentVariable("STONEY_MODEL", Nothing)
    End Sub

    ''' <summary>The model file's items, comments and blank lines left out.</summary>
    Public Function Items() As String()
        Return File.ReadAllLines(Environment.GetEnvironmentVariable("STONEY_MODEL")).
            Select(Function(l) l.Trim()).Where(Function(l) l <> "" AndAlso Not l.StartsWith("#")).ToArray()
    End Function
End Module
