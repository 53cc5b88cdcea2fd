Imports System.Diagnostics
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's main window as the program does (My.Forms.main), with its settings in a
''' folder of its own and the web stand-in of stubs/ as its HTTP proxy.
''' </summary>
Public Module TestHost

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "avd-tests-" & Process.GetCurrentProcess().Id)
    Public ReadOnly WebRoot As String = Path.Combine(Root, "web")
    Public ReadOnly SaveFolder As String = Path.Combine(Root, "videos") & Path.DirectorySeparatorChar
    Private server As Process

    ''' <summary>Starts the web stand-in and points the settings at Root; once per run.</summary>
    Public Sub Init()
        If server IsNot Nothing Then Exit Sub
        Directory.CreateDirectory(WebRoot)
        Directory.CreateDirectory(SaveFolder)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Root, "config"))
        Dim port As Integer = 20000 + Process.GetCurrentProcess().Id Mod 20000
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & port)
        Dim here As String = AppDomain.CurrentDomain.BaseDirectory
        ' The program reads its themes next to the running executable, here the test host.
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, "theme"))
        For Each file As String In Directory.GetFiles(Path.Combine(here, "theme"))
            IO.File.Copy(file, Path.Combine(Application.StartupPath, "theme", Path.GetFileName(file)), True)
        Next
        server = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(here, "WebStandIn.exe") & """ """ & WebRoot & """ " & port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() server.Kill()
        Threading.Thread.Sleep(1500)
    End Sub

    ''' <summary>A file the web stand-in serves at http://host/path.</summary>
    Public Sub Serve(ByVal host As String, ByVal urlPath As String, ByVal content As Byte())
        Dim file As String = Path.Combine(WebRoot, host, urlPath)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllBytes(file, content)
    End Sub

    Public Sub Serve(ByVal host As String, ByVal urlPath As String, ByVal text As String)
        Serve(host, urlPath, System.Text.Encoding.UTF8.GetBytes(text))
    End Sub

    ''' <summary>Opens the main window as the program does and waits for its Load.</summary>
    Public Function OpenMain(Optional ByVal keepSettings As Boolean = False) As main
        Init()
        If Not keepSettings Then readConfig.writeValue(defaultFoldersSET, varChngVdsFolder, SaveFolder)
        Dim form As main = Global.AllVideoDownloader.My.MyProject.Forms.main
        form.Show()
        WaitUntil(Function() form.LinkFormatCB.Items.Count > 0, 20)
        Return form
    End Function

    Public Sub CloseMain(ByVal form As main)
        form.Close()
        form.Dispose()
        Application.DoEvents()
    End Sub

    ''' <summary>Lets the window work (timers, invokes) until done() or the time is up.</summary>
    Public Function WaitUntil(ByVal done As Func(Of Boolean), ByVal seconds As Integer) As Boolean
        Dim limit As DateTime = DateTime.Now.AddSeconds(seconds)
        Do Until done()
            If DateTime.Now > limit Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>Runs action, closing each dialog of the type it opens (message boxes unless told); returns them.</summary>
    Public Function Dismissing(ByVal action As Action, Optional ByVal dialogType As String = "MessageBoxForm") As List(Of Form)
        Dim shown As New List(Of Form)
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = dialogType AndAlso f.Visible).ToList()
                                        shown.Add(box)
                                        box.Close()
                                    Next
                                End Sub
        closer.Start()
        Try
            action()
        Finally
            closer.Stop()
        End Try
        Return shown
    End Function

    ''' <summary>A private member of the window (field or method), as its own code uses it.</summary>
    Public Function Member(ByVal target As Object, ByVal name As String, ParamArray args As Object()) As Object
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim field As FieldInfo = target.GetType().GetField(name, flags)
        If field IsNot Nothing Then Return field.GetValue(target)
        Return target.GetType().InvokeMember(name, flags Or BindingFlags.InvokeMethod, Nothing, target, args)
    End Function

End Module
