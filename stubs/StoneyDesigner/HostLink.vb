' Stand-in for the external 3D modelling host, not the host itself. It lets the parts' own code
' run on a model kept in a text file: the environment variable STONEY_MODEL names the file;
' without it, or without that file, the host is not running. No rendering, no undo.
Option Strict Off
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports HostStandIn

''' <summary>
''' In the global namespace, so for the parts that reference this assembly its GetObject shadows
''' Interaction.GetObject. GetObject(, "StoneyDesigner.System") hands back the one running host,
''' with the model (re)loaded when the file changed since it was last read or written.
''' </summary>
Public Module HostLink
    Private running As Host

    Public Function GetObject(Optional PathName As String = Nothing, Optional [Class] As String = Nothing) As Object
        Dim modelFile = Environment.GetEnvironmentVariable("STONEY_MODEL")
        If String.IsNullOrEmpty(PathName) AndAlso String.Equals([Class], "StoneyDesigner.System", StringComparison.OrdinalIgnoreCase) _
           AndAlso Not String.IsNullOrEmpty(modelFile) AndAlso File.Exists(modelFile) Then
            If running Is Nothing OrElse running.FileName <> modelFile Then running = New Host(modelFile)
            running.Refresh()
            Return running
        End If
        ' Not running: the run-time's own GetObject fails as it would on Windows.
        Return Microsoft.VisualBasic.Interaction.GetObject(PathName, [Class])
    End Function
End Module

Namespace HostStandIn

    ''' <summary>The host's system object: its model, its view manager, and the array helpers.</summary>
    Public Class Host
        Friend ReadOnly FileName As String
        Private lastText As String
        Friend Click As Double()   ' a pending click (x, y) in the drawing plane, or Nothing
        Public ReadOnly Property Model As New Model
        Public ReadOnly Property ViewManager As ViewManager

        Friend Sub New(fileName As String)
            Me.FileName = fileName
            _ViewManager = New ViewManager(Me)
        End Sub

        Public Function ArrayToVariantArray(a As Object) As Object()
            Return Figure.Nums(a).Cast(Of Object).ToArray()
        End Function

        Public Function VariantArrayToArray(a As Object) As Double()
            Return Figure.Nums(a)
        End Function

        ''' <summary>Reads the file again when its text differs from what was last read or written.</summary>
        Friend Sub Refresh()
            SyncLock Me
                Dim text = File.ReadAllText(FileName, Encoding.UTF8)
                If text <> lastText Then
                    Parse(text)
                    lastText = text
                End If
            End SyncLock
        End Sub

        ''' <summary>Writes the whole model back (ViewManager.Redraw).</summary>
        Friend Sub Save()
            SyncLock Me
                Dim text = Format()
                File.WriteAllText(FileName, text, New UTF8Encoding(False))
                lastText = text
            End SyncLock
        End Sub

        ''' <summary>Takes the pending click out of the model (it is no longer written back).</summary>
        Friend Function TakeClick() As Double()
            SyncLock Me
                Refresh()
                Dim c = Click
                Click = Nothing
                Return c
            End SyncLock
        End Function

        Private Shared ReadOnly Kinds As New Dictionary(Of String, Integer) From {
            {"point", 0}, {"line", 1}, {"triangle", 2}, {"trimesh", 3}, {"polyline", 4}, {"sdiv", 15}}

        Private Sub Parse(text As String)
            Dim m As New Model, cur As New Cursor3D, plane As New DrawingPlane, clk As Double() = Nothing
            Dim groups As New Dictionary(Of Integer, FigureGroup)
            Dim lines = text.Split(ControlChars.Lf)
            For n = 0 To lines.Length - 1
                Dim t As New Tokens(lines(n), FileName & ": line " & (n + 1))
                If t.AtEnd Then Continue For
                Dim kind = t.Word()
                Select Case kind
                    Case "cursor"
                        cur.Center = t.Nums(3)
                        cur.Width = t.Nums(3)
                        cur.Angle = t.Nums(3)
                    Case "plane"
                        plane.GridSize = t.Num()
                        plane.GridCount = t.Int()
                        plane.Position = t.Nums(9)
                    Case "click"
                        clk = t.Nums(2)
                    Case Else
                        If Not Kinds.ContainsKey(kind) Then t.Fail("unknown item '" & kind & "'")
                        m.Add(ParseFigure(Kinds(kind), t, groups))
                End Select
                If Not t.AtEnd Then t.Fail("too many values")
            Next
            _Model = m
            ViewManager.Cursor = cur
            ViewManager.Plane = plane
            Click = clk
        End Sub

        Private Shared Function ParseFigure(type As Integer, t As Tokens, groups As Dictionary(Of Integer, FigureGroup)) As Figure
            Dim f As New Figure(type)
            Dim selectedParts As New List(Of Integer)
            For Each flag In t.Word().Split(","c)
                If flag = "sel" Then
                    f.Select = True
                ElseIf flag = "hid" Then
                    f.Visible = False
                ElseIf flag.StartsWith("g=") Then
                    Dim id = t.ToInt(flag.Substring(2))
                    If Not groups.ContainsKey(id) Then groups(id) = New FigureGroup(id)
                    groups(id).addFigure(f)
                ElseIf flag.StartsWith("parts=") Then
                    selectedParts.AddRange(flag.Substring(6).Split(":"c).Select(Function(s) t.ToInt(s)))
                ElseIf flag <> "-" Then
                    t.Fail("unknown flag '" & flag & "'")
                End If
            Next
            Select Case type
                Case 0, 1, 2
                    If type < 2 Then f.Radius = t.Num()
                    For Each v In f.Verts
                        v.SetPosition(t.Num(), t.Num(), t.Num())
                    Next
                Case 3, 15
                    For i = 1 To t.Int()
                        f.Verts.Add(New Vertex(f, t.Num(), t.Num(), t.Num()))
                    Next
                    For i = 1 To t.Int()
                        Dim index = Enumerable.Range(0, If(type = 3, 3, t.Int())).Select(Function(k) t.Int()).ToArray()
                        If index.Any(Function(k) k < 0 OrElse k >= f.Verts.Count) Then t.Fail("vertex index out of range")
                        f.AddPart(index)
                    Next
                Case 4
                    Do Until t.AtEnd
                        Dim state = t.Word()
                        If state <> "open" AndAlso state <> "closed" Then t.Fail("'open' or 'closed' expected")
                        Do While Not t.AtEnd AndAlso t.Peek() <> "|"
                            f.Verts.Add(New Vertex(f, t.Num(), t.Num(), t.Num()))
                        Loop
                        f.LoopEnds.Add(f.Verts.Count - 1)
                        f.LoopClosed.Add(state = "closed")
                        If Not t.AtEnd Then t.Word()  ' the | before the next loop
                    Loop
            End Select
            For Each k In selectedParts
                If k < 0 OrElse k >= f.Parts.Count Then t.Fail("part " & k & " out of range")
                f.Parts(k).SelectPart = True
            Next
            Return f
        End Function

        Private Function Format() As String
            Dim s As New StringBuilder
            s.AppendLine("# Model file of the plain stand-in for the external 3D modelling host (stubs/StoneyDesigner),")
            s.AppendLine("# not the host itself. Every redraw writes the whole model back; see the README for the format.")
            Dim cur = ViewManager.Cursor, plane = ViewManager.Plane
            s.AppendLine("cursor " & Nums(cur.Center) & "  " & Nums(cur.Width) & "  " & Nums(cur.Angle))
            Dim pos = plane.Position
            s.AppendLine("plane " & Nums(plane.GridSize) & " " & plane.GridCount & "  " & Nums(pos(0), pos(1), pos(2)) &
                         "  " & Nums(pos(3), pos(4), pos(5)) & "  " & Nums(pos(6), pos(7), pos(8)))
            If Click IsNot Nothing Then s.AppendLine("click " & Nums(Click))
            For Each f In Model.List
                Dim flags As New List(Of String)
                If f.Select Then flags.Add("sel")
                If Not f.Visible Then flags.Add("hid")
                If f.Group IsNot Nothing Then flags.Add("g=" & f.Group.Id)
                Dim sel = Enumerable.Range(0, f.Parts.Count).Where(Function(k) f.Parts(k).SelectPart).ToArray()
                If sel.Length > 0 Then flags.Add("parts=" & String.Join(":", sel))
                s.Append(Kinds.First(Function(p) p.Value = f.Type).Key & " " & If(flags.Count = 0, "-", String.Join(",", flags)))
                If f.Type < 2 Then s.Append(" " & Nums(f.Radius))
                If f.Type = 4 Then
                    Dim first = 0
                    For l = 0 To f.LoopEnds.Count - 1
                        s.Append(If(l > 0, " |", "") & If(f.LoopClosed(l), " closed", " open"))
                        For i = first To f.LoopEnds(l)
                            s.Append("  " & Nums(f.Verts(i).X, f.Verts(i).Y, f.Verts(i).Z))
                        Next
                        first = f.LoopEnds(l) + 1
                    Next
                Else
                    If f.Type > 2 Then s.Append("  " & f.Verts.Count)
                    For Each v In f.Verts
                        s.Append("  " & Nums(v.X, v.Y, v.Z))
                    Next
                    If f.Type > 2 Then s.Append("  " & f.Parts.Count)
                    For Each p In f.Parts
                        s.Append("  " & If(f.Type = 15, p.Index.Length & " ", "") & String.Join(" ", p.Index))
                    Next
                End If
                s.AppendLine()
            Next
            Return s.ToString()
        End Function

        Private Shared Function Nums(ParamArray values As Double()) As String
            Return String.Join(" ", values.Select(Function(v) v.ToString("R", CultureInfo.InvariantCulture)))
        End Function
    End Class

    ''' <summary>The words of one line of the model file, without its comment.</summary>
    Friend Class Tokens
        Private ReadOnly words As String(), place As String
        Private pos As Integer

        Friend Sub New(line As String, place As String)
            Dim hash = line.IndexOf("#"c)
            If hash >= 0 Then line = line.Substring(0, hash)
            words = line.Replace("|", " | ").Split(CType(Nothing, Char()), StringSplitOptions.RemoveEmptyEntries)
            Me.place = place
        End Sub

        Friend Function AtEnd() As Boolean
            Return pos >= words.Length
        End Function

        Friend Function Peek() As String
            Return words(pos)
        End Function

        Friend Function Word() As String
            If AtEnd() Then Fail("more values expected")
            pos += 1
            Return words(pos - 1)
        End Function

        Friend Function Num() As Double
            Dim w = Word(), d As Double
            If Not Double.TryParse(w, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Fail("number expected, not '" & w & "'")
            Return d
        End Function

        Friend Function Int() As Integer
            Return ToInt(Word())
        End Function

        Friend Function ToInt(w As String) As Integer
            Dim i As Integer
            If Not Integer.TryParse(w, NumberStyles.Integer, CultureInfo.InvariantCulture, i) Then Fail("whole number expected, not '" & w & "'")
            Return i
        End Function

        Friend Function Nums(n As Integer) As Double()
            Return Enumerable.Range(0, n).Select(Function(k) Num()).ToArray()
        End Function

        Friend Sub Fail(message As String)
            Throw New FormatException(place & ": " & message)
        End Sub
    End Class

End Namespace
