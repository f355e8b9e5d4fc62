<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' 各项功能的测试: 每个测试新建主窗体, 结束时关闭它 (释放 F7)
Public Class FrmMainTests
    Implements IDisposable

    ''' <summary>
    ''' Form of the current test; a test that closes the form itself sets this to Nothing so Dispose
    ''' does not close it again.
    ''' </summary>
    Private f As FrmMain

    ''' <summary>
    ''' Keeps the opened form in f so Dispose can close it after the test.
    ''' </summary>
    Private Function Start() As FrmMain
        f = Open()
        Return f
    End Function

    ''' <summary>
    ''' xUnit makes a new instance for each test and calls Dispose after it; f is Nothing when the
    ''' test never opened a form.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If f IsNot Nothing Then Run(Sub() f.Close())
    End Sub

    ''' <summary>
    ''' The xdotool arguments go in k; search prints the ids of matching windows, so empty output
    ''' means no such window.
    ''' </summary>
    Private Function Key(ByVal k As String) As String
        Return Launch("xdotool", k).StandardOutput.ReadToEnd()
    End Function

    ' 屏幕上是否显示着主窗口 (由 X 判断, 等待至多 10 秒)
    Private Function Shown(ByVal expected As Boolean) As Boolean
        ' 50 tries 200 ms apart make the 10 seconds; the pattern is a regular expression, so the
        ' dots are escaped to match the version in the title literally.
        For n = 1 To 50
            If (Key("search --onlyvisible --name v3\.0\.1014") <> "") = expected Then Return True
            Threading.Thread.Sleep(200)
        Next
        Return False
    End Function

    ' 如用户点最小化按钮: 经窗口管理器最小化窗体的顶层窗口
    Private Sub Minimize()
        ' Mono's Hwnd type is internal, so reflection maps the form's handle to its Hwnd, and its
        ' whole_window id is what xdotool is told to minimize.
        Dim hwnd As Object = Type.GetType("System.Windows.Forms.Hwnd, System.Windows.Forms").GetMethod("ObjectFromHandle").Invoke(Nothing, {Run(Function() f.Handle)})
        Key("windowminimize " & CType(Field(hwnd, "whole_window"), IntPtr).ToInt64())
    End Sub

    <Fact>
    Public Sub StartFillsListsAndTypesNotice()
        Start()
        Assert.Equal("谷歌在线翻译助手 v3.0.1014 ", Run(Function() f.Text))
        ' Both language lists hold 63 entries; the defaults are detection on the left and
        ' Simplified Chinese on the right.
        Assert.Equal(63, Run(Function() f.Com1.Items.Count))
        Assert.Equal(63, Run(Function() f.Com2.Items.Count))
        Assert.Equal("检测语言", Run(Function() f.Com1.Text))
        Assert.Equal("中文(简体)", Run(Function() f.Com2.Text))
        ' The notice is compared only after Timer2 has stopped, so the whole text has been typed
        ' into Label3.
        Assert.True(WaitFor(Function() Not f.Timer2.Enabled, 20))
        Assert.Equal(Field(f, "Notice"), Run(Function() f.Label3.Text))
    End Sub

    <Fact>
    Public Sub ChooseLanMapsNamesToCodes()
        Start()
        Assert.Equal("en", f.ChooseLan("英语"))
        Assert.Equal("es", f.ChooseLan("西班牙语"))
        Assert.Equal("zh-CN", f.ChooseLan("中文"))
        Assert.Equal("zh-TW", f.ChooseLan("中文(繁体)"))
        Assert.Equal("auto", f.ChooseLan("检测语言"))
        ' A name the form does not know falls back to auto, as detection does.
        Assert.Equal("auto", f.ChooseLan("火星语"))
    End Sub

    <Fact>
    Public Sub F7HidesAndShowsWindow()
        Start()
        Key("key F7")
        Assert.True(Shown(False))
        Key("key F7")
        Assert.True(Shown(True))
        ' A minimized window counts as hidden, so the next F7 shows it again instead of hiding it.
        Minimize()
        Assert.True(WaitFor(Function() Not f.Visible))
        Key("key F7")
        Assert.True(Shown(True))
    End Sub

    <Fact>
    Public Sub F7HeldElsewhereWarnsAndStillLoads()
        ' The child reports whether it managed to register F7; True means it holds the key before
        ' the form starts.
        Dim other As Process = Child("hold")
        Try
            Assert.Equal("True", other.StandardOutput.ReadLine())
            ' Start goes through Post because the warning box it raises would otherwise block the
            ' test before CloseMsgBox can answer it.
            Post(Sub() Start())
            Assert.Equal("热键 F7 注册失败.", CloseMsgBox())
            ' f stays Nothing until Start returns after the box is closed; the lists must still
            ' fill up to 63 entries.
            Assert.True(WaitFor(Function() f IsNot Nothing AndAlso f.Com1.Items.Count = 63))
        Finally
            other.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub CloseReleasesF7()
        Start()
        Dim other As Process = Child("hold")
        ' False while the form is open shows that the form holds F7; after the close, a new child
        ' gets it.
        Assert.Equal("False", other.StandardOutput.ReadLine())
        other.Kill()
        Run(Sub() f.Close())
        ' Cleared so that Dispose does not close the form a second time.
        f = Nothing
        other = Child("hold")
        Assert.Equal("True", other.StandardOutput.ReadLine())
        other.Kill()
    End Sub

    <Fact>
    Public Sub TrayHidesAndRestores()
        Start()
        Minimize()
        Assert.True(WaitFor(Function() Not f.Visible))
        ' A left click on the tray icon restores the window, as the tray menu's 显示 item does
        ' below.
        Raise(f.NotifyIcon1, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Assert.True(Shown(True))
        Minimize()
        Assert.True(WaitFor(Function() Not f.Visible))
        Run(Sub() f.显示ToolStripMenuItem.PerformClick())
        Assert.True(Shown(True))
    End Sub

    <Fact>
    Public Sub TrayExitEndsProgram()
        ' 退出码不论: Mono 结束时的终结器经浏览器替身调 Shutdown, 报 BadImageFormatException 并以 255 退出
        Dim p As Process = Child("quit")
        Assert.True(p.WaitForExit(20000))
        Assert.Equal("退出", p.StandardOutput.ReadToEnd().Trim())
    End Sub

    <Fact>
    Public Sub DropReplacesTextAndRefusesFiles()
        Start()
        Run(Sub() f.txt1.Text = "old")
        Dim text As New DragEventArgs(New DataObject(DataFormats.Text, "dropped"), 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        Raise(f.txt1, "OnDragEnter", text)
        ' Plain text is accepted as a copy, while the file drop below gets None.
        Assert.Equal(DragDropEffects.Copy, text.Effect)
        Raise(f.txt1, "OnDragDrop", text)
        Assert.Equal("dropped", Run(Function() f.txt1.Text))
        Dim file As New DragEventArgs(New DataObject(DataFormats.FileDrop, {"/tmp/a.txt"}), 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        Raise(f.txt1, "OnDragEnter", file)
        Assert.Equal(DragDropEffects.None, file.Effect)
    End Sub

    <Fact>
    Public Sub MouseOverShowsHints()
        Start()
        Raise(f.txt1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 5, 5, 0))
        Assert.Equal("源语言文件(注:支持文本拖放操作)", Run(Function() f.ToolStripStatusLabel1.Text))
        Raise(f.NotifyIcon1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 5, 5, 0))
        Assert.Equal("谷歌在线翻译助手 v3.0.1014 By Author", Run(Function() f.NotifyIcon1.Text))
    End Sub

    <Fact>
    Public Sub SplitterResizesLists()
        Start()
        Run(Sub() f.SplitContainer1.SplitterDistance = 300)
        ' With the splitter at 300, Com1 is 300 - 57 = 243 wide, and Com2 is 66 narrower than
        ' Panel2.
        Assert.Equal(300 - 57, Run(Function() f.Com1.Width))
        Assert.Equal(Run(Function() f.SplitContainer1.Panel2.Width - 66), Run(Function() f.Com2.Width))
    End Sub

    <Fact>
    Public Sub EmptyInputWarnsAndSubmitsNothing()
        Start()
        ' Text of only spaces counts as empty input, and the button stays usable afterwards.
        Run(Sub() f.txt1.Text = "  ")
        Post(Sub() f.Button1.PerformClick())
        Assert.Equal("请先输入所要翻译的内容...", CloseMsgBox())
        Assert.True(Run(Function() f.Button1.Enabled))
    End Sub

    Private Const Site As String = "http://translate.google.cn/"

    ' 启动并等网页载入 (DocumentCompleted 设 xLoaded)
    Private Function Loaded() As Boolean
        Start()
        Return WaitFor(Function() CBool(Field(f, "xLoaded")))
    End Function

    Private Sub Translate(ByVal sl As String, ByVal tl As String, ByVal text As String)
        Run(Sub()
                f.Com1.Text = sl
                f.Com2.Text = tl
                f.txt1.Text = text
            End Sub)
    End Sub

    <Fact>
    Public Sub StartLoadsTranslationPage()
        Assert.True(Loaded())
        Assert.Equal(Site, Run(Function() f.WebBrowser1.Document.Url.ToString()))
    End Sub

    <Fact>
    Public Sub TranslateButtonShowsResult()
        Assert.True(Loaded())
        Translate("英语", "西班牙语", "Hello world")
        Run(Sub() f.Button1.PerformClick())
        ' The translation stub joins lines with a literal <br>, which comes back as vbCrLf in
        ' txt2; apertium renders "Hello world" differently when a second line follows.
        Assert.Equal("Hola Mundo", Run(Function() f.txt2.Text))
        Translate("英语", "西班牙语", "Hello world" & vbCrLf & "Good morning")
        Run(Sub() f.Button1.PerformClick())
        Assert.Equal("Hola Mundial" & vbCrLf & "Buenos días", Run(Function() f.txt2.Text))
    End Sub

    ' 午夜前提交: 等待内容返回的一秒跨过零点也照常结束
    <Fact>
    Public Sub WaitForResultEndsAcrossMidnight()
        ' faketime starts the clock at 23:59:57, so the one-second wait for the result crosses
        ' midnight; the run must end within 30 seconds.
        Dim p As Process = Launch("faketime", "23:59:57 mono """ & GetType(Ui).Assembly.Location & """ wait")
        Dim ended As Boolean = p.WaitForExit(30000)
        ' faketime runs mono as its child, so pkill -P with faketime's id stops the stuck program.
        If Not ended Then Launch("pkill", "-P " & p.Id).WaitForExit()
        Assert.True(ended)
    End Sub

    <Fact>
    Public Sub EnterTranslatesLikeButton()
        Assert.True(Loaded())
        Translate("英语", "西班牙语", "Hello world")
        ' ChrW(13) is Enter.
        Raise(f.txt1, "OnKeyPress", New KeyPressEventArgs(ChrW(13)))
        Assert.Equal("Hola Mundo", Run(Function() f.txt2.Text))
    End Sub

    <Fact>
    Public Sub MissingPairTriesThreeTimesThenReloads()
        Assert.True(Loaded())
        Dim tries As New List(Of String)
        Run(Sub() AddHandler f.ToolStripStatusLabel5.TextChanged, Sub() tries.Add(f.ToolStripStatusLabel5.Text))
        ' The stub lacks the auto to zh-CN pair and returns an empty result, so the form tries
        ' three times, counting 1, 2, 3 in ToolStripStatusLabel5, clears it and reloads the page
        ' with an empty text field.
        Translate("检测语言", "中文(简体)", "Hello")
        Post(Sub() f.Button1.PerformClick())
        Assert.Equal("此次翻译失败,请重按[翻译]按钮继续...", CloseMsgBox())
        Assert.Equal({"1", "2", "3", ""}, tries)
        Assert.Equal("", Run(Function() f.WebBrowser1.Document.All("text").GetAttribute("value")))
        Assert.True(Run(Function() f.Button1.Enabled))
    End Sub

    <Fact>
    Public Sub SiteDownWarnsAndReloads()
        ' With the site down the page never loads; a click warns and sets ToolStripStatusLabel6 to
        ' 1, and once the site is back the form reloads by itself and Timer1 stops.
        SiteDown()
        Try
            Assert.False(Loaded())
            Run(Sub() f.txt1.Text = "Hello")
            Post(Sub() f.Button1.PerformClick())
            Assert.Equal("软件当前未能连接到因特网,请确认...", CloseMsgBox())
            Assert.True(WaitFor(Function() f.ToolStripStatusLabel6.Text = "1"))
        Finally
            SiteUp()
        End Try
        Assert.True(WaitFor(Function() CBool(Field(f, "xLoaded"))))
        Assert.True(WaitFor(Function() Not f.Timer1.Enabled))
    End Sub

    <Fact>
    Public Sub WebVersionOpensPageOnce()
        Start()
        Run(Sub() f.Button2.PerformClick())
        Dim view As FrmView = Run(Function() Application.OpenForms.OfType(Of FrmView)().First())
        Try
            Assert.True(WaitFor(Function() view.Visible AndAlso view.WebBrowser1.Document IsNot Nothing))
            Assert.Equal(Site, Run(Function() view.WebBrowser1.Document.Url.ToString()))
            Dim page As HtmlDocument = Run(Function() view.WebBrowser1.Document)
            ' A second click reuses the open view and keeps the same document object instead of
            ' loading the page again.
            Run(Sub() f.Button2.PerformClick())
            Assert.Same(page, Run(Function() view.WebBrowser1.Document))
        Finally
            Run(Sub() view.Close())
        End Try
    End Sub
End Class
