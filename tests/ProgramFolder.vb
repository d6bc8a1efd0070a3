''' <summary>The tests' output folder, which the build lays out as the program's own folder.</summary>
Module ProgramFolder

    Public ReadOnly Base As String = Path.GetDirectoryName(GetType(ProgramFolder).Assembly.Location) & Path.DirectorySeparatorChar
    Private domain As AppDomain

    ''' <summary>A new window in the program's domain, whose BaseDirectory is Base.</summary>
    Public Function NewWindow() As FormHost
        If domain Is Nothing Then domain = AppDomain.CreateDomain("program", Nothing, New AppDomainSetup With {.ApplicationBase = Base})
        Return CType(domain.CreateInstanceAndUnwrap(GetType(FormHost).Assembly.FullName, GetType(FormHost).FullName), FormHost)
    End Function

    ''' <summary>Runs a program to its end and fails when it fails.</summary>
    Public Sub Run(program As String, arguments As String)
        Using p = Process.Start(New ProcessStartInfo(program, arguments) With {.UseShellExecute = False})
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New Exception(program & " " & arguments & " failed")
        End Using
    End Sub

End Module
