Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Xunit

''' <summary>
''' Runs AutoUpdate.exe as a process, the way it is run, in a fresh app folder of its own, against
''' the test's own update server on 127.0.0.1, which serves the files in served.
''' </summary>
Public Class UpdaterTests
    Implements IDisposable

    ''' <summary>
    ''' The folder's name is new for each instance, and xUnit makes a new instance for each test, so
    ''' no test sees another test's files.
    ''' </summary>
    Private ReadOnly app As String = Path.Combine(Path.GetTempPath(), "autoupdate-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Port 0 lets the system choose a free port. The port is only known after Start, so serverUrl
    ''' is set from it in the constructor.
    ''' </summary>
    Private ReadOnly server As New TcpListener(IPAddress.Loopback, 0)
    Private ReadOnly served As New Dictionary(Of String, String)
    ''' <summary>
    ''' Each name here has only its first answer broken off, because Serve takes the name out of the
    ''' set as it answers.
    ''' </summary>
    Private ReadOnly cut As New HashSet(Of String)
    Private ReadOnly requested As New List(Of String)
    Private ReadOnly serverUrl As String

    Public Sub New()
        Directory.CreateDirectory(app)
        Dim built As String = AppDomain.CurrentDomain.BaseDirectory
        For Each file In Directory.GetFiles(built, "*.dll").Concat({Path.Combine(built, "AutoUpdate.exe")})
            IO.File.Copy(file, Path.Combine(app, Path.GetFileName(file)))
        Next
        '主程序的替身：记下收到的参数
        IO.File.WriteAllText(Path.Combine(app, "MainApp.exe"), "#!/bin/sh" & vbLf & "echo ""$*"" > ""$(dirname ""$0"")/started.txt""" & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(app, "MainApp.exe")).WaitForExit()
        server.Start()
        serverUrl = "http://127.0.0.1:" & CType(server.LocalEndpoint, IPEndPoint).Port & "/"
        Dim serving As New Thread(AddressOf Serve)
        ' As a background thread, Serve does not keep the test process alive. Its loop ends when
        ' Dispose stops the listener.
        serving.IsBackground = True
        serving.Start()
    End Sub

    ''' <summary>
    ''' Answers each request in chunks, with no length, as a server that streams does; a name in cut
    ''' has its first answer broken off after the first chunk.
    ''' </summary>
    Private Sub Serve()
        Try
            While True
                Using client As TcpClient = server.AcceptTcpClient()
                    Dim stream As NetworkStream = client.GetStream()
                    Dim reader As New StreamReader(stream)
                    ' A request line such as "GET /source/Search.rsm HTTP/1.1" gives the name
                    ' "source/Search.rsm": the second word, without its leading slash.
                    Dim name As String = reader.ReadLine().Split(" "c)(1).Substring(1)
                    ' This skips the headers up to the blank line. In VB a Nothing from the end of
                    ' the stream also compares equal to "", so a client that closes early ends
                    ' this loop too.
                    While reader.ReadLine() <> ""
                    End While
                    SyncLock requested
                        requested.Add(name)
                    End SyncLock
                    ' A missing name is answered with 404, and its status text is sent as the
                    ' body.
                    Dim status As String = If(served.ContainsKey(name), "200 OK", "404 Not Found")
                    Dim body As String = If(served.ContainsKey(name), served(name), status)
                    ' The body goes out as one chunk whose size is in hex; "help.txt 2" is 10
                    ' bytes, so its size line is "A". The final "0" chunk is left out only while
                    ' cut.Remove still finds the name. The connection is then closed with the body
                    ' unfinished.
                    Dim bytes As Byte() = Text.Encoding.UTF8.GetBytes("HTTP/1.1 " & status & vbCrLf & "Transfer-Encoding: chunked" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf &
                        Hex(Text.Encoding.UTF8.GetByteCount(body)) & vbCrLf & body & vbCrLf & If(cut.Remove(name), "", "0" & vbCrLf & vbCrLf))
                    stream.Write(bytes, 0, bytes.Length)
                End Using
            End While
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The listener is stopped before the folder is deleted, so that Serve's waiting accept
        ' fails and the thread ends.
        server.Stop()
        Directory.Delete(app, True)
    End Sub

    ''' <summary>
    ''' Writes the app's list and the server's, each file as "name=Ver"; the server serves each of
    ''' its files with the content "name Ver".
    ''' </summary>
    Private Sub Lists(local As String(), remote As String())
        IO.File.WriteAllText(Path.Combine(app, "UpdateList.xml"), UpdateList(local))
        served("UpdateList.xml") = UpdateList(remote)
        For Each entry In remote
            ' An entry "help.txt=2" is served under "help.txt" with the content "help.txt 2".
            served(entry.Split("="c)(0)) = entry.Replace("=", " ")
        Next
    End Sub

    Private Function UpdateList(files As String()) As String
        ' Updateserver points at this test's server, so the updater fetches both the list and the
        ' files from Serve.
        Return <AutoUpdater>
                   <description>客户搜索</description>
                   <SoftName>MainApp</SoftName>
                   <Updateserver><%= serverUrl %></Updateserver>
                   <LastUpdateTime>2026-12-15</LastUpdateTime>
                   <%= From entry In files Select <Files><Name><%= entry.Split("="c)(0) %></Name><Ver><%= entry.Split("="c)(1) %></Ver><Byte>1 KB</Byte></Files> %>
               </AutoUpdater>.ToString()
    End Function

    Private Sub Run(ParamArray args As String())
        ' The arguments are joined with spaces, so no single argument may contain a space.
        Dim info As New ProcessStartInfo("mono", "AutoUpdate.exe " & String.Join(" ", args))
        info.WorkingDirectory = app
        info.UseShellExecute = False
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Using updater As Process = Process.Start(info)
            ' A run that takes longer than 30 seconds is killed, and the test fails. Otherwise the
            ' updater must end with exit code 0.
            If Not updater.WaitForExit(30000) Then
                updater.Kill()
                Assert.Fail("AutoUpdate.exe did not end")
            End If
            Assert.Equal(0, updater.ExitCode)
        End Using
    End Sub

    ''' <summary>
    ''' The arguments that the main program got, or Nothing when it was not started.
    ''' </summary>
    Private Function Started() As String
        Dim file As String = Path.Combine(app, "started.txt")
        ' The main program may still be writing after the updater ends, so this waits up to about
        ' two seconds. TrimEnd drops echo's newline, so a start with no arguments reads as "".
        For tries As Integer = 1 To 20
            If IO.File.Exists(file) Then Return IO.File.ReadAllText(file).TrimEnd()
            Thread.Sleep(100)
        Next
        Return Nothing
    End Function

    Private Function Installed(name As String) As String
        Return IO.File.ReadAllText(Path.Combine(app, name))
    End Function

    <Fact>
    Public Sub WithoutArgumentsItUpdatesWhatDiffersAndStartsTheMainProgram()
        Lists({"MainApp.exe=1", "help.txt=1"}, {"MainApp.exe=1", "help.txt=2", "source/Search.rsm=2"})
        Run()
        Assert.Equal("help.txt 2", Installed("help.txt"))
        Assert.Equal("source/Search.rsm 2", Installed("source/Search.rsm"))
        Assert.Equal(served("UpdateList.xml"), Installed("UpdateList.xml"))
        ' MainApp.exe has the same version on both lists, so it must not be fetched at all.
        Assert.DoesNotContain("MainApp.exe", requested)
        ' Files are fetched into UpdateFile inside the app folder. None may remain there once they
        ' are installed.
        Assert.Empty(Directory.GetFiles(Path.Combine(app, "UpdateFile"), "*", SearchOption.AllDirectories))
        Assert.Equal("", Started())
    End Sub

    <Theory>
    <InlineData("1", "X")>
    <InlineData("0", Nothing)>
    Public Sub ItUpdatesAndStartsTheMainProgramOnlyWhenShown(shown As String, startedWith As String)
        Lists({"help.txt=1"}, {"help.txt=2"})
        Run(shown, "1", "X")
        Assert.Equal("help.txt 2", Installed("help.txt"))
        Assert.Equal(startedWith, Started())
    End Sub

    <Theory>
    <InlineData("1")>
    <InlineData("0")>
    Public Sub WithoutUpdateItOnlyRunsTheMainProgram(shown As String)
        Lists({"help.txt=1"}, {"help.txt=2"})
        Run(shown, "0", "X")
        Assert.Equal("X", Started())
        Assert.Empty(requested)
    End Sub

    <Fact>
    Public Sub AFileWhosePathLeavesUpdateFileIsNeitherFetchedNorWritten()
        ' Seen from UpdateFile, "../x.txt" would land in the app folder itself, which is what the
        ' check after the run looks at.
        Lists({"help.txt=1"}, {"help.txt=2", "../x.txt=2"})
        Run("0", "1", "X")
        Assert.Equal("help.txt 2", Installed("help.txt"))
        Assert.DoesNotContain("x.txt", requested)
        Assert.False(IO.File.Exists(Path.Combine(app, "x.txt")))
    End Sub

    <Fact>
    Public Sub AFileBrokenOffIsFetchedAgainAndOneNotFetchedLeavesTheListAsItWas()
        Lists({"help.txt=1", "gone.txt=1"}, {"help.txt=2", "gone.txt=2"})
        ' With gone.txt no longer served, its fetch gets a 404. The list must then stay as the
        ' local one, even though help.txt was installed.
        served.Remove("gone.txt")
        cut.Add("help.txt")
        Run("0", "1", "X")
        Assert.Equal("help.txt 2", Installed("help.txt"))
        Assert.Equal(UpdateList({"help.txt=1", "gone.txt=1"}), Installed("UpdateList.xml"))
    End Sub

    <Fact>
    Public Sub HiddenWithNothingNewerItEndsWithoutAsking()
        Lists({"help.txt=2"}, {"help.txt=2"})
        Run("0", "1", "X")
        ' When every version matches, only the list is fetched, and with the first argument "0"
        ' the main program is not started.
        Assert.Equal({"UpdateList.xml"}, requested)
        Assert.Null(Started())
    End Sub
End Class
