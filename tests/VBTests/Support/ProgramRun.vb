''' <summary>Starts a program of the suite as its users do: mono Name.exe with its command line.</summary>
Public Module ProgramRun
    Public Function StartProgram(ByVal exeName As String, ByVal arguments As String) As Process
        Dim exe As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, exeName)
        Dim info As New ProcessStartInfo("mono", """" & exe & """ " & arguments) With {.UseShellExecute = False}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(info)
    End Function

    ''' <summary>The visible windows whose title matches Name (xdotool: Mono gives its windows no process id).</summary>
    Public Function Windows(ByVal name As String) As String()
        Dim info As New ProcessStartInfo("xdotool", "search --onlyvisible --name """ & name & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(info)
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output.Split(New Char() {ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

    ''' <summary>Waits for a window titled Name that was not there before (Existing); "" after 30 s.</summary>
    Public Function NewWindow(ByVal name As String, ByVal existing() As String) As String
        Dim limit As Date = Now.AddSeconds(30)
        Do While Now < limit
            Dim found As String = Windows(name).FirstOrDefault(Function(w) Not existing.Contains(w))
            If found IsNot Nothing Then Return found
            Threading.Thread.Sleep(200)
        Loop
        Return ""
    End Function

    ''' <summary>
    ''' Starts exeName as its users do, in the suite's French culture; for each of Titles in turn waits
    ''' for its new window and works it through the X server (Keys: the xdotool words for the title's
    ''' index and the window, " key space" by default); the program must then end within 20 s.
    ''' </summary>
    Public Sub RunThroughWindows(ByVal exeName As String, ByVal titles() As String, Optional ByVal keys As Func(Of Integer, String, String) = Nothing)
        Dim info As New ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, exeName) & """") With {.UseShellExecute = False}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("LANG") = "fr_FR.UTF-8"
        Dim existing()() As String = titles.Select(Function(t) Windows(t)).ToArray()
        Using program As Process = Process.Start(info)
            Try
                For i As Integer = 0 To titles.Length - 1
                    Dim window As String = NewWindow(titles(i), existing(i))
                    Assert.True(window <> "", "no window " & titles(i))
                    Threading.Thread.Sleep(500)
                    Using p As Process = Process.Start(New ProcessStartInfo("timeout", "30 xdotool windowactivate --sync " & window & If(keys Is Nothing, " key space", keys(i, window))) With {.UseShellExecute = False})
                        p.WaitForExit()
                    End Using
                Next
                Assert.True(program.WaitForExit(20000), exeName & " did not end")
            Finally
                If Not program.HasExited Then program.Kill()
            End Try
        End Using
    End Sub

    ''' <summary>Starts exeName as its users do, checks that it shows a new window titled Title and still runs, then ends it.</summary>
    Public Sub AssertShowsWindow(ByVal exeName As String, ByVal title As String)
        Dim existing() As String = Windows(title)
        Using program As Process = StartProgram(exeName, "")
            Try
                Assert.NotEqual("", NewWindow(title, existing))
                Assert.False(program.HasExited)
            Finally
                If Not program.HasExited Then program.Kill()
            End Try
        End Using
    End Sub
End Module
