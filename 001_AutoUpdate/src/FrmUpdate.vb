Imports System.IO
Imports System.Xml
Imports System.Threading
Imports System.Net

Partial Public Class FrmUpdate

    ''' <summary>
    ''' Third command-line argument, handed unchanged to the main program by StartSoft; empty when
    ''' fewer than three arguments are given.
    ''' </summary>
    Dim kingdeeArgs As String = ""

    Dim showYesNo As String = "Yes"
    Public Sub New()
        MyBase.New()
        BeginUpdate()
    End Sub
    ''' <summary>
    ''' Argument 0 equal to "0" runs silently. Argument 1 equal to "1" runs the update. Any other
    ''' value for argument 1 skips the update, launches the main program and ends the process.
    ''' </summary>
    Public Sub New(ByVal args() As String)

        '标记传入的值0为弹出窗退出，隐藏
        If args.Length >= 1 Then   '如果调用者没有传入第一个参数，则默认为true
            If args(0).ToLower = "0" Then
                TipsYesNo2 = False
                Me.Hide()
                showYesNo = "No"
                Me.Visible = False
                Me.TopLevel = False
                ' Forces a window handle while the form stays hidden, because worker threads reach
                ' the UI through Me.Invoke in AddItem, which needs one.
                Me.CreateHandle()
            End If
        End If
        '传入的值0为需要传入给主程序的值
        If args.Length >= 3 Then
            kingdeeArgs = args(2)
        End If
        '
        If args.Length >= 2 Then
            '传入的值1为直接更新和不更新只运行主程序
            If args(1).ToLower = "1" Then
                BeginUpdate()
            Else
                BeginUpdate() '给出 UpdateList.xml 的位置，ReadXml 从中读出主程序名
                ReadXml()
                StartSoft()
                ' Ends the process at once, so the form is never run.
                Environment.Exit(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds the local list path and the staging folder path from the startup directory, trimming
    ''' a trailing backslash first so that C:\ and C:\app both get exactly one separator. It then
    ''' creates the empty lookup tables and the form's controls.
    ''' </summary>
    Sub BeginUpdate()

        '此处修改 待解决起始目录 带"\"结尾的如 c:\ 
        UpdateFilePath = If(Application.StartupPath.EndsWith("\") = True, Application.StartupPath.Substring(0, Application.StartupPath.Length - 1), Application.StartupPath) & "\UpdateList.xml"
        DownFliePath = (If(Application.StartupPath.EndsWith("\") = True, Application.StartupPath.Substring(0, Application.StartupPath.Length - 1), Application.StartupPath) & "\UpdateFile\")
        ' Ordered, so the n-th entry (download URL to local save path) matches row n of Lv_List;
        ' download passes that position to DownFile as the progress row.
        UpdateDownList = New Collections.Specialized.OrderedDictionary
        ' Maps each file Name in the local UpdateList.xml to its Ver; ReadXml fills it.
        Updatelist = New Hashtable
        InitializeComponent()
    End Sub
    Private DownFliePath As String
    Private DowntheNodeList As XmlNodeList
    Private LastUpdateTime As String
    Private TickCount As Integer
    Private meText As String

    Private SoftName As String
    Private T As Thread
    '下载次数
    Private DownCount As Integer

    Private theNodeList As XmlNodeList
    Private UpdateDownList As Collections.Specialized.OrderedDictionary
    Private UpdateFilePath As String
    Private Updatelist As Hashtable
    Private Updateserver As String

    ''' <summary>
    ''' Set once the user agrees to close the running main program; only then does an empty list in
    ''' BeginUpdateFiles offer a restart.
    ''' </summary>
    Private TipsYesNO As Boolean = False
    ''' <summary>
    ''' Cleared by a silent start; while False, no restart prompt is shown and download does not
    ''' launch the main program afterwards.
    ''' </summary>
    Private TipsYesNo2 As Boolean = True

    ''' <summary>
    ''' Reads the local list first so Updateserver is known before the worker thread fetches the
    ''' server list; it is a background thread, so it cannot keep the process alive.
    ''' </summary>
    Private Sub FrmUpdate_Load(ByVal sender As Object, ByVal e As EventArgs)
        If Not (Directory.Exists(DownFliePath)) Then
            MkDir(DownFliePath)

        End If
        ReadXml()
        DownCount = 0
        Label1.Text = meText & "在线升级"

        Label3.Text = "正在获取最新文件,请稍等..."


        Label5.Text = "最近更新:" & LastUpdateTime


        T = New Thread(AddressOf DownLoadxml)
        T.IsBackground = True
        T.Start()
    End Sub

    Public Delegate Sub AddItemCallback(ByVal n As Integer, ByVal readSize As String, ByVal totalSize As String)

    ''' <summary>
    ''' Runs on the UI thread, re-invoking itself when called from a worker. n selects the action:
    ''' 999 builds the update list, 888 comes from fetching UpdateList.xml and stops the wait timer,
    ''' and any other value is a row index whose percentage is updated.
    ''' </summary>
    Private Sub AddItem(ByVal n As Integer, ByVal readSize As String, ByVal totalSize As String)
        Try

            Application.DoEvents()
            If Label1.InvokeRequired Then
                Dim d As AddItemCallback = New AddItemCallback(AddressOf AddItem)

                Me.Invoke(d, New Object() {n, readSize, totalSize})
            Else
                If n = 999 Then
                    For i As Integer = 0 To DowntheNodeList.Count() - 1
                        Dim Name As String = DowntheNodeList.Item(i).Item("Name").InnerText
                        Dim ver As String = DowntheNodeList.Item(i).Item("Ver").InnerText
                        Dim kbyte As String = DowntheNodeList.Item(i).Item("Byte").InnerText
                        Dim href As String = Me.Updateserver & Name
                        Dim savePathname As String = DownFliePath & Name.Replace("/", "\")
                        ' A file missing from the local list yields Nothing, which compares
                        ' unequal to the server's version, so new files are listed as well as
                        ' changed ones. Entries whose save path would leave the staging folder are
                        ' dropped.
                        If Updatelist.Item(Name) <> ver AndAlso IsInsideFolder(savePathname, DownFliePath) Then
                            Dim lvi As ListViewItem = Lv_List.Items.Add(Name)
                            lvi.SubItems.Add(ver)
                            lvi.SubItems.Add(kbyte)
                            lvi.SubItems.Add("0%")
                            UpdateDownList.Add(href, savePathname)
                        End If


                    Next
                    Timer1.Enabled = False
                    If Not (Lv_List.Items.Count > 0) Then
                        Label3.Text = "您已经是最新版了..."
                        If TipsYesNo2 = True Then '无更新文件，如果不是通过komysql调用则在不重启进程的情况下结束更新
                            If MessageBox.Show("没有可用新版文件！是否重新启动程序？", "友商提示", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                                StartSoft()
                            End If
                        End If
                        Application.Exit()
                        Exit Sub

                    End If
                    Label3.Text = "点击下一步将开始下载更新文件..."
                    Button2.Enabled = True
                    ' Starts downloading straight away; Button2 calls the same routine.
                    BeginUpdateFiles()
                ElseIf n = 888 Then
                    Timer1.Enabled = False
                ElseIf totalSize > 0 Then '服务器没给长度(-1)时不显示进度
                    ' Example: 512 of 2048 bytes gives 25, shown as "25%". Mid keeps at most five
                    ' characters, so 33.3333… shows as "33.33%".
                    Lv_List.Items.Item(n).SubItems.Item(3).Text = (Mid(readSize / totalSize * 100, 1, 5) & "%")
                    ProgressBar1.Value = readSize / totalSize * 100
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "警告", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Resolves both paths fully, so ".." segments are applied before comparing. With folder
    ''' C:\app\UpdateFile, the target C:\app\UpdateFile\..\x.dll becomes C:\app\x.dll and fails the
    ''' prefix test; the folder itself fails the length test. Paths that GetFullPath rejects also
    ''' return False.
    ''' </summary>
    Private Function IsInsideFolder(ByVal target As String, ByVal folder As String) As Boolean
        Try
            Dim baseFull As String = Path.GetFullPath(folder)
            If Not baseFull.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                baseFull &= Path.DirectorySeparatorChar
            End If
            Dim full As String = Path.GetFullPath(target)
            Return full.Length > baseFull.Length AndAlso full.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase)
        Catch
            Return False
        End Try
    End Function

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs)
        Application.Exit()
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs)
        BeginUpdateFiles()
    End Sub


    '启动主程序，并把调用者传入的值交给它
    Private Sub StartSoft()
        Try
            ' Runs <startup dir>\<SoftName>.exe; SoftName comes from the local list read by
            ' ReadXml.
            System.Diagnostics.Process.Start(If(Application.StartupPath.EndsWith("\") = True, Application.StartupPath.Substring(0, Application.StartupPath.Length - 1), Application.StartupPath) & "\" & SoftName & ".exe", kingdeeArgs)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "警告", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Before downloading, checks whether any pending file is the main executable, an .rsm or a
    ''' .dll. If so and the main program is running, it asks the user to close it; refusing ends the
    ''' updater without downloading anything.
    ''' </summary>
    Private Sub BeginUpdateFiles()
        Button2.Enabled = False
        If Lv_List.Items.Count = 0 Then
            If TipsYesNO = True Then

                If MessageBox.Show("没有可用新版文件！是否重新启动程序？", "友商提示", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                    StartSoft()
                End If
            End If
            Application.Exit()
            Exit Sub
        End If

        '如果更新主程序，启动下载并杀死主程序进程，如果更新 kingdee或其他则不杀主程序进程。
        Dim e As IDictionaryEnumerator = UpdateDownList.GetEnumerator
        While e.MoveNext
            Dim de As DictionaryEntry = CType(e.Current, DictionaryEntry)
            ' URLs are compared lower-cased, so names match regardless of case.
            Dim href As String = CStr(de.Key).ToLower()
            If href.Contains(SoftName.ToLower() & ".exe") OrElse _
                href.Contains(".rsm") OrElse _
                href.Contains(".dll") Then
                Dim p As Process
                For Each p In Process.GetProcessesByName(SoftName)

                    If (MessageBox.Show("客户搜索主程序需要升级，是否现在关闭程序并升级？", "友商提示", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes) Then
                        Try
                            p.Kill()
                        Catch

                        End Try
                        '窗口显示
                        Me.TopLevel = True
                        Me.Visible = True
                        Me.Show()
                        TipsYesNO = True
                        TipsYesNo2 = True                 '将状态改为要求重启主程序
                        ' Exhausts the enumerator so the outer loop ends and the user is not asked
                        ' again for later files.
                        While e.MoveNext
                        End While
                        Exit For
                    Else
                        Application.Exit()
                        Exit Sub
                    End If
                Next
                Me.TopMost = False
            End If
        End While

        ProgressBar1.Visible = True
        Button2.Text = "正在更新..."
        Button2.Enabled = False

        ' Downloading runs on a background thread; progress reaches the form through AddItem.
        T = New Thread(AddressOf Me.download)
        T.IsBackground = True
        T.Start()
    End Sub


    ''' <summary>
    ''' Streams URL into Filename, first creating the parent folder (everything before the last
    ''' backslash). Each chunk is reported to AddItem with row n and the server's Content-Length,
    ''' which is -1 when none is sent. Returns True for an empty URL and False on any exception,
    ''' which can leave a partial file for the caller to remove.
    ''' </summary>
    Private Function DownFile(ByVal URL As String, ByVal Filename As String, ByVal n As Integer) As Boolean
        Dim Myrq As HttpWebRequest
        Dim Myrp As HttpWebResponse = Nothing
        Dim fs As FileStream = Nothing
        Dim i As Long
        If Not (URL = "") Then
            Try

                Myrq = TryCast(WebRequest.Create(URL), HttpWebRequest)
                Myrq.AllowAutoRedirect = True
                Myrq.MaximumAutomaticRedirections = 3
                ' The value is in kilobytes.
                Myrq.MaximumResponseHeadersLength = 4
                Myrp = CType(Myrq.GetResponse, HttpWebResponse)
                i = Myrp.ContentLength
                Dim Myrs As Stream = Myrp.GetResponseStream
                If Not (System.IO.Directory.Exists(Filename.Substring(0, Filename.LastIndexOf("\")))) Then
                    MkDir(Filename.Substring(0, Filename.LastIndexOf("\")))
                End If


                ' FileMode.Create overwrites a copy left by an earlier attempt.
                fs = New FileStream(Filename, FileMode.Create)
                Dim nReadSize As Long = 0
                Dim buffer(1024) As Byte
                Dim nRead As Integer = Myrs.Read(buffer, 0, buffer.Length)
                While (nRead > 0)
                    nReadSize = nRead + nReadSize
                    fs.Write(buffer, 0, nRead)

                    AddItem(n, nReadSize, i)

                    nRead = Myrs.Read(buffer, 0, buffer.Length)
                End While

                fs.Close()
                Myrs.Close()

                Return True
            Catch ex As Exception
                Return False
            Finally
                If fs IsNot Nothing Then fs.Close()
                If Myrp IsNot Nothing Then Myrp.Close()
            End Try
        Else
            Return True
        End If
    End Function



    ''' <summary>
    ''' Each file gets one attempt plus up to three retries. Afterwards everything in the staging
    ''' folder is moved into the startup directory, including the server's UpdateList.xml, which
    ''' replaces the local list and so records the new versions.
    ''' </summary>
    Private Sub download()

        Dim e As IDictionaryEnumerator = UpdateDownList.GetEnumerator
        Dim i As Integer = 0
        Dim ischeck As Boolean = True
        While e.MoveNext

            Dim de As DictionaryEntry = CType(e.Current, DictionaryEntry)
            ischeck = DownFile(de.Key, de.Value, i)


            If Not (ischeck) Then
                Dim s As Integer = 0
                While s < 3 And Not (ischeck)

                    ischeck = DownFile(de.Key, de.Value, i)

                    s = s + 1
                End While
            End If

            If (ischeck = False) Then   'Delete不存在的文件
                ' Removing the staged server list keeps the old local list, so the failed file
                ' still differs on the next run. The partial file is removed so it is not copied
                ' into place.
                Try
                    '有文件没下载成功时不装新的列表，下次再下载它
                    File.Delete(DownFliePath & "UpdateList.xml")
                    If (System.IO.File.Exists(de.Value.ToString()) = True) Then
                        Kill(de.Value.ToString())

                    End If

                Catch

                End Try


            End If
            i = (i + 1)
        End While

        Try
            '复制目录结构和文件
            Dim root As New DirectoryInfo(If(Application.StartupPath.EndsWith("\") = True, Application.StartupPath.Substring(0, Application.StartupPath.Length - 1), Application.StartupPath) & "\UpdateFile\")
            Dim myroot As New DirectoryInfo(If(Application.StartupPath.EndsWith("\") = True, Application.StartupPath.Substring(0, Application.StartupPath.Length - 1), Application.StartupPath) & "\")
            '复制目录结构
            Dim dicInfo As DirectoryInfo
            Dim dics As DirectoryInfo() = root.GetDirectories("*", SearchOption.AllDirectories)
            For loops As Integer = 0 To dics.Length - 1

                dicInfo = dics(loops)
                ' Example: with root C:\app\UpdateFile\, folder C:\app\UpdateFile\lib gives "lib",
                ' which is created as C:\app\lib.
                Dim temp As String = dicInfo.FullName.Remove(0, root.FullName.Length)
                myroot.CreateSubdirectory(temp)
            Next
            '复制文件 
            Dim fileItem As FileInfo
            Dim fis As FileInfo() = root.GetFiles("*", SearchOption.AllDirectories)
            For loops As Integer = 0 To fis.Length - 1

                fileItem = fis(loops)
                Dim temp As String = myroot.FullName + fileItem.FullName.Remove(0, root.FullName.Length)
                ' Overwrites the installed copy, then deletes the staged one, so afterwards the
                ' staging folder holds only folders.
                fileItem.CopyTo(temp, True)
                Kill(fileItem.FullName)

            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "警告", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        '判断主程序是否在运行如果是则不启动主程序

        Dim p As Process
        Dim iProcess As Integer = 0
        ' Any process with the main program's name means it is already running, so it is not
        ' started a second time.
        For Each p In Process.GetProcessesByName(SoftName)

            iProcess = 1
        Next


        If TipsYesNo2 = True Then
            If iProcess = 0 Then
                StartSoft()
            End If
        End If

        Application.Exit()
    End Sub

    ''' <summary>
    ''' Fetches the server list into the staging folder with sentinel row 888, then parses its Files
    ''' nodes. Any failure is swallowed, so the timer keeps ticking until its error text appears.
    ''' DownCount ensures the list is built once.
    ''' </summary>
    Private Sub DownLoadxml()


        Try
            Dim savePathname As String
            savePathname = (DownFliePath & "UpdateList.xml")
            DownFile(Updateserver & "UpdateList.xml", savePathname, 888)
            Dim xml As New XmlDocument
            ' With no resolver, external references in the document are not fetched.
            xml.XmlResolver = Nothing
            xml.Load(savePathname)
            DowntheNodeList = xml.SelectNodes("/AutoUpdater/Files")
            DownCount = (DownCount + 1)
            If (DownCount <= 1) Then
                AddItem(999, "", "")
            End If
        Catch e As Exception

        End Try
    End Sub


    ''' <summary>
    ''' COMCELL.dll under the source folder is read as XML; the text of its
    ''' AgentReadInterface/SoftWeb element is the address that gets opened.
    ''' </summary>
    Private Sub linkLabel1_Click(ByVal sender As Object, ByVal e As EventArgs)
        '访问软件主页
        Dim xmlcomcell As New XmlDocument
        xmlcomcell.XmlResolver = Nothing
        xmlcomcell.Load((If(Application.StartupPath.EndsWith("\") = True, Application.StartupPath.Substring(0, Application.StartupPath.Length - 1), Application.StartupPath) & "\source\COMCELL.dll"))
        Dim softWeb As String = xmlcomcell("AgentReadInterface")("SoftWeb").InnerText
        Try
            Process.Start(softWeb)
        Catch ex As System.ComponentModel.Win32Exception
            'Mono 在 Linux 上找到 xdg-open 后并不调用它，这里直接交给 xdg-open
            Process.Start("xdg-open", softWeb)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the description, program name, server base URL and last update time, and fills
    ''' Updatelist. The server URL is prefixed directly to file names, so it has to end with a
    ''' separator. Hashtable.Add throws on a duplicate Name, and the empty Catch then leaves the
    ''' later entries unread.
    ''' </summary>
    Private Sub ReadXml()
        Try
            Dim mydocument As New XmlDocument
            mydocument.XmlResolver = Nothing
            mydocument.Load(UpdateFilePath)
            Me.meText = mydocument.Item("AutoUpdater").Item("description").InnerText
            Me.SoftName = mydocument.Item("AutoUpdater").Item("SoftName").InnerText
            Me.Updateserver = mydocument.Item("AutoUpdater").Item("Updateserver").InnerText
            Me.LastUpdateTime = mydocument.Item("AutoUpdater").Item("LastUpdateTime").InnerText
            theNodeList = mydocument.SelectNodes("/AutoUpdater/Files")
            For i As Integer = 0 To theNodeList.Count - 1
                Dim fName As String = theNodeList.Item(i).Item("Name").InnerText
                Dim ver As String = theNodeList.Item(i).Item("Ver").InnerText
                Updatelist.Add(fName, ver)
            Next i

        Catch e As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Counts ticks while the server list is awaited; after 40 ticks the text switches to a network
    ''' error. AddItem stops the timer once a response arrives.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs)
        TickCount = TickCount + 1
        Label3.Text = "正在获取更新列表,请稍等..." & TickCount
        If (TickCount > 40) Then

            Label3.Text = "网络出错,或是更新服务器未打开,请稍后再试..."
        End If
    End Sub

    Private Sub FrmUpdate_Shown(ByVal sender As Object, ByVal e As EventArgs)
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub
End Class
