Imports System.Reflection
Imports System.Threading

' 测试辅助: 窗体在一个界面线程上创建运行, 测试线程经 Invoke 操作它们
Module Ui
    ''' <summary>
    ''' Created lazily by the first Run call on a dedicated thread, so Invoke on it runs code on
    ''' that thread.
    ''' </summary>
    Private Host As Control

    ' 子进程: "hold" 作为另一个程序占用 F7, "wait" 一秒一秒地等到过了零点, "quit" 启动主窗体并点 退出
    Sub Main(ByVal args() As String)
        ' "hold" prints whether registering F7 succeeded, then keeps the key for 20 seconds so the
        ' parent can try to register it too.
        If args(0) = "hold" Then
            Console.WriteLine(ModHotk.RegisterHotKey(IntPtr.Zero, 1, 0, Keys.F7))
            Thread.Sleep(20000)
        ElseIf args(0) = "wait" Then
            Dim f As New FrmMain
            Do
                ' Do...Loop While waits at least one second, then keeps waiting while the hour is
                ' 23, so it ends once the clock reaches hour 0.
                f.WaitXsec(1)
            Loop While Now.Hour = 23
        Else
            Dim f As New FrmMain
            AddHandler f.Shown, Sub()
                                    Console.WriteLine("退出")
                                    ' "未结束" is printed only if PerformClick returns, so the output
                                    ' shows whether the click ended the process.
                                    f.退出EToolStripMenuItem.PerformClick()
                                    Console.WriteLine("未结束")
                                End Sub
            Application.Run(f)
        End If
    End Sub

    Private Server As Process

    ' 停止翻译网站替身 (由 test.sh 或 SiteUp 启动)
    Sub SiteDown()
        ' When test.sh started the server, Server is still Nothing and the process is found by the
        ' PID in TRANSLATE_PID.
        If Server Is Nothing Then Server = Process.GetProcessById(CInt(Environment.GetEnvironmentVariable("TRANSLATE_PID")))
        Server.Kill()
        ' Waiting for exit means the server has stopped before SiteDown returns.
        Server.WaitForExit()
    End Sub

    ' 在 http_proxy 的端口上重新启动它, 测试结束时停止
    Sub SiteUp()
        Server = Launch("mono", """" & Environment.GetEnvironmentVariable("TRANSLATE_EXE") & """ " & New Uri(Environment.GetEnvironmentVariable("http_proxy")).Port)
        ' Blocks until the server writes its first line of output.
        Server.StandardOutput.ReadLine()
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Server.Kill()
    End Sub

    Function Child(ByVal mode As String) As Process
        ' Starts this same assembly under mono, so Main runs with the given mode.
        Return Launch("mono", """" & Assembly.GetExecutingAssembly().Location & """ " & mode)
    End Function

    ' 启动一个进程, 读取其输出
    Function Launch(ByVal file As String, ByVal args As String) As Process
        Dim p As New ProcessStartInfo(file, args)
        p.UseShellExecute = False
        p.RedirectStandardOutput = True
        Return Process.Start(p)
    End Function

    Function Run(Of T)(ByVal f As Func(Of T)) As T
        ' Waiting on ready ensures Host has been created before Invoke is called on it.
        If Host Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            Dim th As New Thread(Sub()
                                     Host = New Control()
                                     Host.CreateControl()
                                     ready.Set()
                                     Application.Run()
                                 End Sub)
            th.IsBackground = True
            ' Background, so the thread does not keep the test process alive after the tests end.
            th.SetApartmentState(ApartmentState.STA)
            th.Start()
            ready.WaitOne()
        End If
        ' Invoke blocks until f has run on the UI thread and returns its result as Object.
        Return CType(Host.Invoke(f), T)
    End Function

    Sub Run(ByVal a As Action)
        ' Wraps the action as a function returning 0 so the generic overload does the work.
        Run(Function()
                a()
                Return 0
            End Function)
    End Sub

    ' 不等待返回 (会弹出消息框的操作)
    Sub Post(ByVal a As Action)
        ' BeginInvoke only queues a, so the test thread continues while a modal box is open.
        Run(Sub() Host.BeginInvoke(a))
    End Sub

    ' 如程序启动时一样新建并显示主窗体
    Function Open() As FrmMain
        Return Run(Function()
                       Dim f As New FrmMain
                       f.Show()
                       Return f
                   End Function)
    End Function

    Function WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal sec As Integer = 10) As Boolean
        Dim until As Date = Now.AddSeconds(sec)
        ' Polls cond on the UI thread every 100 ms and returns False after sec seconds.
        Do Until Run(cond)
            If Now > until Then Return False
            Thread.Sleep(100)
        Loop
        Return True
    End Function

    ' 等待消息框出现, 关闭它并返回其文本
    Function CloseMsgBox() As String
        Dim text As String = Nothing
        WaitFor(Function()
                    ' ToArray copies the list first, because closing a form changes OpenForms.
                    For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                        If f.GetType().Name = "MessageBoxForm" Then
                            text = Field(f, "msgbox_text")
                            f.Close()
                        End If
                    Next
                    Return text IsNot Nothing
                End Function)
        ' Nothing if no message box appeared within the 10 seconds.
        Return text
    End Function

    Function Field(ByVal o As Object, ByVal name As String) As Object
        Return o.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    ' 调用对象的非公开事件方法 (如 OnMouseMove), 就像窗口系统送来的事件
    Sub Raise(ByVal o As Object, ByVal method As String, ByVal e As EventArgs)
        ' Runs on the UI thread with e as the only argument.
        Run(Sub() o.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(o, {e}))
    End Sub
End Module
