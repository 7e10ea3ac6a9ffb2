' Stand-in for SS2DiSEqC.exe, the program that turns the dish through the DiSEqC motor, a device
' that is not here. Given "sat <position>", it stores the position as the last satellite, where
' the mover reads it at its next start, and logs the command line to SS2DiSEqC.log beside itself.
Module SS2DiSEqC

    Sub Main(ByVal args() As String)
        If args.Length = 2 AndAlso args(0) = "sat" Then
            Registry.CurrentUser.CreateSubKey("Software\Telradex\SS2DiSEqC").SetValue("SATLast", args(1))
            ' The mover names this exe with backslashes, which Mono keeps in its path.
            Dim exe As String = Reflection.Assembly.GetEntryAssembly.Location.Replace("\"c, IO.Path.DirectorySeparatorChar)
            IO.File.AppendAllText(IO.Path.Combine(IO.Path.GetDirectoryName(exe), "SS2DiSEqC.log"), String.Join(" ", args) & Environment.NewLine)
        End If
    End Sub

End Module
