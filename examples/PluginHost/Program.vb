' PluginHost <class> <method> [arguments]: makes the plug-in class with CreateObject and calls
' the method with CallByName, as the host does for 001_CirLine and 010_SimpleLoft.
Module Program
    Function Main(args As String()) As Integer
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: PluginHost <class> <method> [arguments]")
            Return 2
        End If
        ' No COM here: CreateObject finds the class by its full name among the loaded assemblies,
        ' so the plug-ins' assemblies are loaded first by naming one type of each.
        Dim plugins = {GetType(CirLine.Actor), GetType(SimpleLoft.Loft2)}
        Dim plugin = CreateObject(args(0))
        CallByName(plugin, args(1), CallType.Method, args.Skip(2).Select(AddressOf Value).ToArray())
        Return 0
    End Function

    ' An argument that looks like a whole number or a boolean is passed as one.
    Private Function Value(arg As String) As Object
        Dim n As Integer, b As Boolean
        If Integer.TryParse(arg, n) Then Return n
        If Boolean.TryParse(arg, b) Then Return b
        Return arg
    End Function
End Module
